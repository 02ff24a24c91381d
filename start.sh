#!/bin/bash
# Starts the site on http://127.0.0.1:8080/: MariaDB with the schema, the build, the Mono
# FastCGI server (with stubs/ first on its PATH, for vbnc) and nginx in front of it.
set -e
root=$(cd "$(dirname "$0")" && pwd)
run="$root/.run"
mkdir -p "$run"
mysqladmin ping >/dev/null 2>&1 || service mariadb start
mysql < "$root/src/App_Data/schema.sql"
dotnet build "$root/src/App.vbproj" -nologo -v q
[ -f "$run/mono.pid" ] && kill "$(cat "$run/mono.pid")" 2>/dev/null || true
[ -f "$run/nginx.pid" ] && kill "$(cat "$run/nginx.pid")" 2>/dev/null || true
sleep 1
PATH="$root/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$root/src" \
  /socket=tcp:127.0.0.1:9000 > "$run/mono.log" 2>&1 &
echo $! > "$run/mono.pid"
cat > "$run/nginx.conf" <<CONF
user root;
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:8080;
    root $root/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
nginx -c "$run/nginx.conf"
for i in $(seq 60); do
  curl -sf -o /dev/null "http://127.0.0.1:8080/admin/Currencyview.aspx" && break
  sleep 1
done
echo "Site: http://127.0.0.1:8080/admin/Currencyview.aspx?ISO_Name=USD"
