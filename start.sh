#!/usr/bin/env bash
# Builds and starts the site on 127.0.0.1: MariaDB (if it is not running), its database, user
# and tables (if missing), fastcgi-mono-server4 and nginx. The process ids of what it starts go
# to run/*.pid.
set -e
cd "$(dirname "$0")"
mkdir -p run
dotnet build src/App.vbproj -nologo -v q
if ! mysqladmin ping --silent 2>/dev/null; then
    mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
    mariadbd --user=mysql > run/mariadb.log 2>&1 &
    echo $! > run/mariadb.pid
    for i in $(seq 60); do mysqladmin ping --silent 2>/dev/null && break; sleep 1; done
fi
mariadb < db/schema.sql
fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 > run/fastcgi.log 2>&1 &
echo $! > run/fastcgi.pid
nginx -p "$PWD/" -c nginx.conf -e run/nginx-error.log
for i in $(seq 60); do curl -sf -o /dev/null http://127.0.0.1:8080/admin/ew.js && break; sleep 1; done
echo "http://127.0.0.1:8080/admin/ClientCompanylist.aspx"
