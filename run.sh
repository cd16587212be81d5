#!/usr/bin/env bash
# The lab result page's site: ./run.sh build | start | stop | test
#   build  builds App.dll and the sign-in stand-in into src/bin/ (and installs the client libraries)
#   start  builds, creates src/App_Data/EMR.db from the schema when it is missing, and serves the site
#          on http://127.0.0.1:$PORT/ (fastcgi-mono-server4 behind nginx)
#   stop   stops the site
#   test   starts the site, loads tests/TestData.sql into its database, runs the tests and stops the site
set -e
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8085}
RUN=$ROOT/obj/site
export MONO_IOMAP=all

case "$1" in
build)
    dotnet build src/App.vbproj
    dotnet build stubs/SignIn.vbproj
    ;;
start)
    "$0" build
    [ -f src/App_Data/EMR.db ] || sqlite3 src/App_Data/EMR.db < src/App_Data/Schema.sql
    mkdir -p "$RUN"
    cat > "$RUN/nginx.conf" <<CONF
user $(id -un);
pid $RUN/nginx.pid;
error_log $RUN/nginx.log;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/body;
    fastcgi_temp_path $RUN/fastcgi;
    server {
        listen 127.0.0.1:$PORT;
        root $ROOT/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$((PORT + 1));
        }
    }
}
CONF
    setsid fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:$((PORT + 1)) > "$RUN/mono.log" 2>&1 < /dev/null &
    echo $! > "$RUN/mono.pid"
    nginx -p "$RUN" -c "$RUN/nginx.conf" -e "$RUN/nginx.log"
    for i in $(seq 60); do
        curl -sf -o /dev/null "http://127.0.0.1:$PORT/SignIn.aspx" && break
        sleep 1
    done
    echo "The page: http://127.0.0.1:$PORT/EMR/LabResultTreeView.aspx"
    ;;
stop)
    [ -f "$RUN/nginx.pid" ] && nginx -p "$RUN" -c "$RUN/nginx.conf" -e "$RUN/nginx.log" -s stop || true
    [ -f "$RUN/mono.pid" ] && kill "$(cat "$RUN/mono.pid")" 2> /dev/null || true
    rm -f "$RUN/mono.pid"
    ;;
test)
    "$0" stop
    "$0" start
    sqlite3 src/App_Data/EMR.db < tests/TestData.sql
    status=0
    SITE_URL="http://127.0.0.1:$PORT/" dotnet test tests || status=$?
    "$0" stop
    exit $status
    ;;
*)
    sed -n '2,8p' "$0"
    exit 2
    ;;
esac
