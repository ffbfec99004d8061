#!/bin/bash
# Builds the site, starts MariaDB, loads db/schema.sql afresh and serves src/ on http://127.0.0.1:8080/
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj
service mariadb start
mariadb -e "CREATE DATABASE IF NOT EXISTS news CHARACTER SET utf8mb4; CREATE USER IF NOT EXISTS news@localhost IDENTIFIED BY 'news'; GRANT ALL ON news.* TO news@localhost;"
mariadb news < db/schema.sql
run=/tmp/news-site
pkill -f "fastcgi-mono-server4.*tcp:127.0.0.1:9000" && sleep 1 || true
[ -f $run/nginx.pid ] && nginx -c $run/nginx.conf -s stop 2>/dev/null || true
mkdir -p $run
cat > $run/nginx.conf <<CONF
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
  access_log off;
  client_body_temp_path $run; proxy_temp_path $run; fastcgi_temp_path $run; uwsgi_temp_path $run; scgi_temp_path $run;
  server {
    listen 127.0.0.1:8080;
    root $PWD/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
nohup fastcgi-mono-server4 --applications=/:$PWD/src --socket=tcp:127.0.0.1:9000 > $run/mono.log 2>&1 &
nginx -c $run/nginx.conf
for i in $(seq 60); do curl -sf -o /dev/null http://127.0.0.1:8080/Logout.aspx && break; sleep 1; done
echo "Serving http://127.0.0.1:8080/News_Add.aspx"
