#!/usr/bin/env bash
# The Discharge Approval page's commands (see README.md):
#   ./run.sh build   the npm packages into src/Scripts and src/CSS, App.dll and the sign-in stand-in into src/bin
#   ./run.sh start   MariaDB, the database when missing, and the site at http://127.0.0.1:$PORT/ until stopped
#   ./run.sh test    build, start, run the tests, stop
set -euo pipefail
cd "$(dirname "$0")"
export PORT=${PORT:-8080} FASTCGI_PORT=${FASTCGI_PORT:-9000}
run=${TMPDIR:-/tmp}/discharge-approval-$PORT
mkdir -p "$run"

build() {
    npm ci --no-audit --no-fund
    mkdir -p src/Scripts src/CSS
    cp node_modules/jquery/dist/jquery.min.js node_modules/php-date-formatter/js/php-date-formatter.min.js \
       node_modules/jquery-mousewheel/jquery.mousewheel.js node_modules/jquery-datetimepicker/build/jquery.datetimepicker.min.js src/Scripts/
    cp node_modules/jquery-datetimepicker/build/jquery.datetimepicker.min.css src/CSS/jquery.datetimepicker.css
    dotnet build src/App.vbproj
    dotnet build stubs/Stubs.vbproj
}

database() {
    service mariadb status > /dev/null || service mariadb start
    mysql -e 'USE emr' 2> /dev/null || { mysql < db/schema.sql && mysql emr < db/seed.sql; }
}

start() {
    database
    sed -e "s#@PORT@#$PORT#; s#@FASTCGI_PORT@#$FASTCGI_PORT#; s#@ROOT@#$PWD/src#; s#@RUN@#$run#" nginx.conf > "$run/nginx.conf"
    trap 'trap - EXIT; kill $(jobs -p) 2> /dev/null; wait' EXIT INT TERM
    TMPDIR=$run fastcgi-mono-server4 /applications=/:"$PWD/src/" /socket=tcp:127.0.0.1:"$FASTCGI_PORT" &
    nginx -c "$run/nginx.conf" &
    echo "Serving http://127.0.0.1:$PORT/ (Ctrl+C stops it)"
    wait -n
}

test() {
    build
    start &
    local site=$! status=0
    for _ in $(seq 120); do curl -sf -o /dev/null "http://127.0.0.1:$PORT/SignIn.ashx?ReturnUrl=/" && break; sleep 1; done
    dotnet test tests | tee "$run/test.log" || status=$?
    sed -nE 's/.*Failed: *([0-9]+), Passed: *([0-9]+).*/\2 passed, \1 failed/p' "$run/test.log"
    kill "$site"
    wait "$site" || true
    return $status
}

"${1:?usage: ./run.sh build|start|test}"
