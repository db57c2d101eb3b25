#!/usr/bin/env bash
# Builds the site, makes its database where it is missing, and serves src/ at http://127.0.0.1:8080/
# until stopped (Ctrl+C); it stops what it started.
set -e
cd "$(dirname "$0")"
dotnet build src/WELNEFEN.vbproj -nologo -v q
[ -f src/db/WELNEFEN.mdb ] || sqlite3 src/db/WELNEFEN.mdb < src/db/WELNEFEN.sql
. conf/serve.sh
trap 'stop_serving "$PWD/.run/site"' EXIT
serve "$PWD/src" 8080 "$PWD/.run/site"
echo "serving http://127.0.0.1:8080/"
wait
