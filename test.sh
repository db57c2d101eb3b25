#!/usr/bin/env bash
# Builds the site and the tests, serves a copy of the built site with a fresh database on
# http://127.0.0.1:8081/ (src/db is never touched), runs the tests against it, stops what it
# started, and exits with the tests' result.
set -e
cd "$(dirname "$0")"
dotnet build src/WELNEFEN.vbproj -nologo -v q
dotnet build tests -nologo -v q
run="$PWD/.run/test"
rm -rf "$run" && mkdir -p "$run"
cp -r src "$run/site" && rm -f "$run/site/db/"*.mdb
sqlite3 "$run/site/db/WELNEFEN.mdb" < src/db/WELNEFEN.sql
. conf/serve.sh
trap 'stop_serving "$run"' EXIT
serve "$run/site" 8081 "$run"
WELNEFEN_URL=http://127.0.0.1:8081/ WELNEFEN_DB="$run/site/db/WELNEFEN.mdb" dotnet test tests --no-build -nologo
