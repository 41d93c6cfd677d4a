#!/bin/bash
# Installs what is missing, builds the site, starts MariaDB with the schema, the FastCGI server
# and nginx on 127.0.0.1; then "test" runs the tests and "start" prints the page's address.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080}
packages="mono-runtime mono-fastcgi-server4 libmono-system-web-extensions4.0-cil nginx-light mariadb-server"
[ "$1" = test ] && packages="$packages chromium chromium-driver"
missing=$(for p in $packages; do dpkg -s $p >/dev/null 2>&1 || echo $p; done)
if [ -n "$missing" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $missing
fi
npm install --no-package-lock --no-audit --no-fund
mkdir -p src/Script .run
cp node_modules/jquery/jquery.js src/Script/jquery-1.9.1.js
cp stubs/Login.aspx src/Login.aspx
dotnet build src/App.vbproj

service mariadb start
mysql -e "CREATE DATABASE IF NOT EXISTS cas; CREATE USER IF NOT EXISTS 'cas'@'127.0.0.1' IDENTIFIED BY 'cas';
  GRANT ALL ON cas.* TO 'cas'@'127.0.0.1';"
mysql cas < src/App_Data/schema.sql

pkill -f fastcgi-mono-server4 || true
[ -f .run/nginx.pid ] && kill "$(cat .run/nginx.pid)" 2>/dev/null && sleep 1
PATH="$PWD/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 \
  > .run/fastcgi.log 2>&1 &
cat > .run/nginx.conf <<CONF
user root;
daemon off;
pid $PWD/.run/nginx.pid;
error_log $PWD/.run/nginx-error.log;
events {}
http {
  access_log off;
  client_body_temp_path $PWD/.run/body;
  fastcgi_temp_path $PWD/.run/fastcgi;
  proxy_temp_path $PWD/.run/proxy;
  server {
    listen 127.0.0.1:$PORT;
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
nohup nginx -c "$PWD/.run/nginx.conf" -p "$PWD/.run" > .run/nginx.log 2>&1 &
# Waits until both pages answer, so that their first compile is done.
answers() { exec 3<>/dev/tcp/127.0.0.1/$PORT && printf 'GET %s HTTP/1.0\r\n\r\n' "$1" >&3 && head -1 <&3 | grep -q " $2 "; }
until (answers /Login.aspx 200 && answers /OP/DoctorWiseCallIndication.aspx 302) 2>/dev/null; do sleep 1; done

if [ "$1" = test ]; then
  mysql cas < tests/doctors.sql
  SITE_URL="http://127.0.0.1:$PORT" dotnet test tests
else
  echo "The page: http://127.0.0.1:$PORT/OP/DoctorWiseCallIndication.aspx"
fi
