#!/usr/bin/env bash
# Starts the site on http://127.0.0.1:8080/ and serves it until stopped: PostgreSQL with the
# northwind database, the build, then fastcgi-mono-server4 behind nginx (standing in for IIS).
set -e
cd "$(dirname "$0")"
site=$PWD/001_SampleProjectVB/src
pg_isready -q -h 127.0.0.1 || service postgresql start
sql() { runuser -u postgres -- psql -qtAc "$1"; }
[ "$(sql "SELECT 1 FROM pg_roles WHERE rolname = 'northwind'")" = 1 ] || sql "CREATE ROLE northwind LOGIN PASSWORD 'northwind'"
[ "$(sql "SELECT 1 FROM pg_database WHERE datname = 'northwind'")" = 1 ] || sql "CREATE DATABASE northwind OWNER northwind"
PGPASSWORD=northwind PGOPTIONS=-cclient_min_messages=warning psql -q -h 127.0.0.1 -U northwind -f 002_SampleProjectCSharp/src/Products.sql
dotnet build "$site/SampleProjectVB.vbproj"
conf=$(mktemp -d)
cat > "$conf/nginx.conf" <<END
pid $conf/nginx.pid;
error_log stderr;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:8080;
    root $site;
    index default.aspx;
    location / {
      include /etc/nginx/fastcgi.conf;
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
END
fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:9000 &
trap "kill $!" EXIT
nginx -c "$conf/nginx.conf" -g 'daemon off;'
