#!/usr/bin/env bash
# Builds and serves the Pending Transferred Stock List: fastcgi-mono-server4 behind nginx, both on
# 127.0.0.1, run as the current user with their pid, temp and log files in .run/.
#   bash site.sh start [port]   build, make the database from the schema and the sample data when
#                               it is missing, start (port 8080 by default) and print the URL
#   bash site.sh stop           stop what start started
#   bash site.sh test           build, start on port 8090 with a fresh database, run all tests, stop
set -euo pipefail
cd "$(dirname "$0")"
top=$PWD run=$PWD/.run db=src/App_Data/PharmacyStore.db

start() {
    local port=${1:-8080}
    dotnet build src/App.vbproj -nologo -v:q
    [ -f $db ] || cat src/App_Data/schema.sql stubs/sample-data.sql | sqlite3 $db
    mkdir -p $run/tmp
    cat > $run/nginx.conf <<CONF
user $(id -un) $(id -gn);
worker_processes 1;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events { worker_connections 64; }
http {
    access_log $run/nginx-access.log;
    client_body_temp_path $run/tmp/body;
    fastcgi_temp_path $run/tmp/fastcgi;
    proxy_temp_path $run/tmp/proxy;
    uwsgi_temp_path $run/tmp/uwsgi;
    scgi_temp_path $run/tmp/scgi;
    server {
        listen 127.0.0.1:$port;
        root $top/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass unix:$run/fastcgi.sock;
        }
    }
}
CONF
    rm -f $run/fastcgi.sock
    setsid fastcgi-mono-server4 --applications=/:$top/src --socket=unix:$run/fastcgi.sock \
        > $run/fastcgi.log 2>&1 < /dev/null &
    echo $! > $run/fastcgi.pid
    nginx -p $run -c $run/nginx.conf
    for _ in $(seq 60); do
        curl -sf -o /dev/null "http://127.0.0.1:$port/Login.aspx" && break
        sleep 1
    done
    echo "Serving http://127.0.0.1:$port/PharmacyStore/PendingTranferredStockList.aspx"
    echo "Sign in: http://127.0.0.1:$port/Login.aspx?UserCode=U01&StoreCounter=OP"
}

stop() {
    [ -f $run/nginx.pid ] && kill "$(cat $run/nginx.pid)" 2>/dev/null || true
    [ -f $run/fastcgi.pid ] && kill "$(cat $run/fastcgi.pid)" 2>/dev/null || true
    rm -f $run/nginx.pid $run/fastcgi.pid
}

case ${1:-} in
    start) start "${2:-}" ;;
    stop) stop ;;
    test)
        stop
        rm -f $db
        start 8090
        trap stop EXIT
        SITE_URL=http://127.0.0.1:8090 dotnet test tests/Tests.vbproj ;;
    *) sed -n 3,7p "$0"; exit 2 ;;
esac
