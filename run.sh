#!/usr/bin/env bash
# ./run.sh setup|start|stop|test: installs, serves, stops and tests the Doctor Availability site.
set -e
cd "$(dirname "$0")"
root=$(pwd)

build() {
    dotnet build "$1" -v q -nologo
}

# serve SITE PORT FCGI_PORT STATE_DIR: fastcgi-mono-server4 on the site root, nginx in front of it.
serve() {
    mkdir -p "$4/logs" "$4/tmp"
    nohup fastcgi-mono-server4 /applications=/:"$1" /socket=tcp:127.0.0.1:"$3" > "$4/logs/fastcgi.log" 2>&1 &
    echo $! > "$4/fastcgi.pid"
    sed -e "s#@PORT@#$2#" -e "s#@ROOT@#$1#" -e "s#@FCGI@#$3#" nginx.conf > "$4/nginx.conf"
    nginx -p "$4" -c "$4/nginx.conf"
    for _ in $(seq 60); do
        curl -sf -o /dev/null "http://127.0.0.1:$2/PP/DoctorAvailabilityDetails.aspx" && return 0
        sleep 1
    done
    echo "the site did not answer on port $2" >&2
    return 1
}

halt() {
    for p in "$1"/nginx.pid "$1"/fastcgi.pid; do
        [ -f "$p" ] && kill "$(cat "$p")" 2> /dev/null || true
        rm -f "$p"
    done
}

case "$1" in
setup)
    export DEBIAN_FRONTEND=noninteractive
    apt-get update
    apt-get install -y mono-complete mono-fastcgi-server4 nginx-light sqlite3 llvm curl
    npm ci
    mkdir -p web/jqueryui/js web/jqueryui/css/cupertino web/datatables
    cp node_modules/jquery/jquery.js web/jqueryui/js/jquery-1.9.0.js
    cp node_modules/jquery-ui-dist/jquery-ui.js web/jqueryui/js/
    cp node_modules/jquery-ui-dist/jquery-ui.css web/jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css
    cp -r node_modules/jquery-ui-dist/images web/jqueryui/css/cupertino/
    cp -r node_modules/datatables/media/js node_modules/datatables/media/css node_modules/datatables/media/images web/datatables/
    ;;
start)
    build src/App.vbproj
    mkdir -p web/App_Data
    [ -f web/App_Data/portal.db ] || sqlite3 web/App_Data/portal.db < db/schema.sql
    serve "$root/web" 8080 9000 "$root/.run"
    echo "http://127.0.0.1:8080/PP/DoctorAvailabilityDetails.aspx"
    ;;
stop)
    halt "$root/.run"
    ;;
test)
    # A copy of the site root on a fresh database, on ports of its own.
    build tests/Tests.vbproj
    dir=$(mktemp -d)
    cp -r web "$dir/web"
    mkdir -p "$dir/web/App_Data"
    rm -f "$dir"/web/App_Data/*
    sqlite3 "$dir/web/App_Data/portal.db" < db/schema.sql
    rc=0
    if serve "$dir/web" 8081 9001 "$dir/run"; then
        SITE_URL=http://127.0.0.1:8081 DB_PATH="$dir/web/App_Data/portal.db" LOG_PATH="$dir/web/App_Data/error.log" \
            dotnet test tests/Tests.vbproj --no-build || rc=$?
    else
        rc=1
    fi
    halt "$dir/run"
    exit $rc
    ;;
*)
    echo "usage: $0 setup|start|stop|test" >&2
    exit 2
    ;;
esac
