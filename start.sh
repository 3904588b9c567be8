#!/usr/bin/env bash
# Starts the site on 127.0.0.1 (PORT, 8080 unless set): installs what it needs, starts PostgreSQL
# and gives it the schema once, builds, then serves src/ with fastcgi-mono-server4 behind nginx.
set -e
cd "$(dirname "$0")"
root=$PWD port=${PORT:-8080} fcgi=9010 conf=/tmp/arrivalmark-nginx.conf
if ! which mono fastcgi-mono-server4 nginx pg_ctlcluster >/dev/null; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-devel mono-fastcgi-server4 nginx-light postgresql >/dev/null
fi
service postgresql start >/dev/null
if [ -z "$(su postgres -c "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname = 'cas'\"")" ]; then
  su postgres -c "psql -q -c \"CREATE ROLE cas LOGIN PASSWORD 'cas'\" -c 'CREATE DATABASE cas OWNER cas'"
  PGPASSWORD=cas psql -q -h 127.0.0.1 -U cas -d cas -f db/schema.sql
fi
dotnet build src -nologo -v q
pkill -f "fastcgi-mono-server4.*tcp:127.0.0.1:$fcgi" || true
[ -f /tmp/arrivalmark-nginx.pid ] && nginx -c $conf -s stop 2>/dev/null && sleep 1 || true
cat > $conf <<CONF
pid /tmp/arrivalmark-nginx.pid;
error_log /tmp/arrivalmark-nginx.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$port;
    location / {
      root $root/src;
      fastcgi_pass 127.0.0.1:$fcgi;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
PATH="$root/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:$root/src /socket=tcp:127.0.0.1:$fcgi \
  >/tmp/arrivalmark-fastcgi.log 2>&1 &
nginx -c $conf
for i in $(seq 60); do curl -sf -o /dev/null "http://127.0.0.1:$port/Scripts/ArrivalMark.js" && break; sleep 1; done
echo "Arrival Mark: http://127.0.0.1:$port/Physiotherapy/ArrivalMark.aspx?Equipment=<code>&AppSerial=<no>&Time=<HH:MM:SS>"
