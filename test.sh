#!/usr/bin/env bash
# Builds the site and the tests, serves a copy of the built site with a fresh database on
# http://127.0.0.1:8081/ (src/db is never touched) and an SMTP server on 127.0.0.1:25 that prints what it
# receives, runs the tests against them, stops what it started, and exits with the tests' result.
set -e
cd "$(dirname "$0")"
dotnet build src/WELNEFEN.vbproj -nologo -v q
dotnet build tests -nologo -v q
run="$PWD/.run/test"
rm -rf "$run" && mkdir -p "$run"
cp -r src "$run/site" && rm -f "$run/site/db/"*.mdb
sqlite3 "$run/site/db/WELNEFEN.mdb" < src/db/WELNEFEN.sql
. conf/serve.sh
python3 -u -m smtpd -n -c DebuggingServer 127.0.0.1:25 > "$run/mail.log" 2>&1 &
mail=$!
trap 'stop_serving "$run"; kill $mail' EXIT
serve "$run/site" 8081 "$run"
WELNEFEN_URL=http://127.0.0.1:8081/ WELNEFEN_DB="$run/site/db/WELNEFEN.mdb" WELNEFEN_MAIL="$run/mail.log" \
    dotnet test tests --no-build -nologo
