#!/bin/bash
# Installs what the site needs, builds it and starts PostgreSQL, fastcgi-mono-server4 and nginx:
# the site is then at http://127.0.0.1:8080/. Safe to run again: it restarts the site's own servers.
set -e
cd "$(dirname "$0")"
root=$PWD run=$PWD/.run
missing=
for p in mono-devel mono-fastcgi-server4 nginx postgresql curl libjs-jquery libjs-jquery-ui libjs-jquery-ui-theme-base; do
  dpkg -s $p >/dev/null 2>&1 || missing="$missing $p"
done
[ -z "$missing" ] || { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $missing; }
dotnet build src/App.vbproj -nologo -v q

service postgresql start
pg() { runuser -u postgres -- psql -tAc "$1"; }
[ "$(pg "SELECT 1 FROM pg_roles WHERE rolname = 'pharmacy'")" = 1 ] || pg "CREATE ROLE pharmacy LOGIN PASSWORD 'pharmacy'"
if [ "$(pg "SELECT 1 FROM pg_database WHERE datname = 'pharmacystore'")" != 1 ]; then
  pg "CREATE DATABASE pharmacystore OWNER pharmacy"
  PGPASSWORD=pharmacy psql -h 127.0.0.1 -U pharmacy -d pharmacystore -q -v ON_ERROR_STOP=1 -f src/App_Data/schema.sql
fi

mkdir -p $run
for f in $run/*.pid; do
  [ -f "$f" ] || continue
  pid=$(cat "$f"); rm "$f"
  if kill "$pid" 2>/dev/null; then while kill -0 "$pid" 2>/dev/null; do sleep 0.2; done; fi
done
cat > $run/nginx.conf <<CONF
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
  include /etc/nginx/mime.types;
  access_log off;
  server {
    listen 127.0.0.1:8080;
    root $root/src;
    location /javascript/ { alias /usr/share/javascript/; }
    location ~ ^/(bin|obj|App_Data)/ { return 404; }
    location / {
      fastcgi_pass 127.0.0.1:9081;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
PATH="$root/stubs:$PATH" setsid fastcgi-mono-server4 /applications=/:$root/src/ /socket=tcp:127.0.0.1:9081 > $run/fastcgi.log 2>&1 < /dev/null &
echo $! > $run/fastcgi.pid
nginx -c $run/nginx.conf
for i in $(seq 120); do
  curl -sf http://127.0.0.1:8080/transactiondetails.aspx > /dev/null && break
  sleep 1
done
echo "The site: http://127.0.0.1:8080/items.html"
