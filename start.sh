#!/bin/bash
# Installs what is missing, builds the site, starts PostgreSQL (schema and sample request applied),
# fastcgi-mono-server4 and nginx on 127.0.0.1, and prints the address to open.
set -e
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8080}
RUN=/tmp/cas-site
need=""
for p in mono-devel mono-fastcgi-server4 nginx postgresql binutils-mingw-w64-x86-64 curl; do
    dpkg -s $p >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
fi
dotnet build src/App.vbproj -nologo -v q

PGV=$(ls /etc/postgresql | sort -n | tail -1)
pg_ctlcluster "$PGV" main status >/dev/null 2>&1 || pg_ctlcluster "$PGV" main start
runuser -u postgres -- psql -qtAc "SELECT 1 FROM pg_roles WHERE rolname = 'cas'" | grep -q 1 ||
    runuser -u postgres -- psql -qc "CREATE ROLE cas LOGIN PASSWORD 'cas'"
runuser -u postgres -- psql -qtAc "SELECT 1 FROM pg_database WHERE datname = 'cas'" | grep -q 1 ||
    runuser -u postgres -- createdb -O cas cas
PGPASSWORD=cas psql -h 127.0.0.1 -U cas -d cas -q -v ON_ERROR_STOP=1 -f db/schema.sql -f db/sample.sql

mkdir -p $RUN
[ -f $RUN/nginx.pid ] && nginx -c $RUN/nginx.conf -s stop 2>/dev/null || true
pkill -f "fastcgi-mono-server4.*tcp:127.0.0.1:9000" || true
sleep 1
cat > $RUN/nginx.conf <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events { worker_connections 64; }
http {
    access_log off;
    client_body_temp_path $RUN/body;
    fastcgi_temp_path $RUN/fastcgi;
    proxy_temp_path $RUN/proxy;
    uwsgi_temp_path $RUN/uwsgi;
    scgi_temp_path $RUN/scgi;
    server {
        listen 127.0.0.1:$PORT;
        root $ROOT/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
setsid fastcgi-mono-server4 /applications=/:$ROOT/src /socket=tcp:127.0.0.1:9000 > $RUN/mono.log 2>&1 < /dev/null &
nginx -c $RUN/nginx.conf
for i in $(seq 60); do
    curl -sf -o /dev/null http://127.0.0.1:$PORT/SignIn.aspx && break
    sleep 1
done
curl -sf -o /dev/null http://127.0.0.1:$PORT/SignIn.aspx
echo "Open http://127.0.0.1:$PORT/SignIn.aspx?ReturnUrl=/Indent/ApprovedDetails.aspx%3FSrcSlno%3DR1001%26reqto%3DS%26stcode%3DST1"
