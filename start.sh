#!/usr/bin/env bash
# Builds and starts the site on 127.0.0.1: PostgreSQL with the schema loaded, the Mono FastCGI server and
# nginx. Run it again to restart the web servers. Ports: PORT (default 8080), FCGI_PORT (9000).
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-9000}
bash install.sh
dotnet build src/App.vbproj

pg_ctlcluster 15 main start >/dev/null 2>&1 || pg_ctlcluster 15 main status >/dev/null
su postgres -c "psql -q" <<'SQL'
SELECT 'CREATE ROLE indent LOGIN PASSWORD ''indent''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'indent')\gexec
SELECT 'CREATE DATABASE indent OWNER indent' WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = 'indent')\gexec
SQL
PGPASSWORD=indent PGOPTIONS="-c client_min_messages=warning" psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U indent -d indent -f src/App_Data/schema.sql

mkdir -p run/tmp
[ -f run/nginx.pid ] && kill "$(cat run/nginx.pid)" 2>/dev/null || true
[ -f run/fastcgi.pid ] && kill "$(cat run/fastcgi.pid)" 2>/dev/null || true
sleep 1
setsid fastcgi-mono-server4 --applications=/:"$PWD/src/" --socket=tcp:127.0.0.1:"$FCGI_PORT" \
    > run/fastcgi.log 2>&1 < /dev/null &
echo $! > run/fastcgi.pid
for i in $(seq 60); do (echo > /dev/tcp/127.0.0.1/"$FCGI_PORT") 2>/dev/null && break; sleep 0.5; done
sed "s|@PORT@|$PORT|; s|@FCGI_PORT@|$FCGI_PORT|; s|@ROOT@|$PWD/src|" nginx.conf > run/nginx.conf
nginx -p "$PWD/run/" -c nginx.conf
echo "Open http://127.0.0.1:$PORT/Indent/DepartmentApproval.aspx"
