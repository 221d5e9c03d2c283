#!/usr/bin/env bash
# Starts the site at http://127.0.0.1:8080/feed/News_AddGroup.aspx: MariaDB (if not running) with
# the schema, the build, fastcgi-mono-server4 on 127.0.0.1:9000 behind nginx.
set -e
cd "$(dirname "$0")"
mysqladmin ping >/dev/null 2>&1 || service mariadb start
mysql < schema.sql
dotnet build src/App.vbproj
run=$PWD/obj/site; mkdir -p $run
pkill -f fastcgi-mono-server4 && sleep 2 || true
[ -f $run/nginx.pid ] && nginx -c $run/nginx.conf -s stop || true
nohup fastcgi-mono-server4 /applications=/:$PWD/src /socket=tcp:127.0.0.1:9000 >$run/fastcgi.log 2>&1 &
cat >$run/nginx.conf <<CONF
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:8080;
    location / {
      root $PWD/src;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
nginx -c $run/nginx.conf
for i in $(seq 60); do curl -sf -o /dev/null http://127.0.0.1:8080/Logout.aspx && break; sleep 2; done
echo "Open http://127.0.0.1:8080/feed/News_AddGroup.aspx"
