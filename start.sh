#!/usr/bin/env bash
# Installs what is missing, starts MariaDB, creates the database and loads db/, builds, and
# serves the site with fastcgi-mono-server4 behind nginx on 127.0.0.1:PORT.
# Usage: ./start.sh [SITE_DIR [PORT]]   (defaults: src 8080)
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$(pwd)
SITE=$(cd "${1:-src}" && pwd)
PORT=${2:-8080}
FCGI=$((PORT + 1000))
RUN=$ROOT/.run/$PORT

need=()
for p in mono-devel mono-fastcgi-server4 nginx-light mariadb-server; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends "${need[@]}"
fi

if ! mariadb-admin ping >/dev/null 2>&1; then
  service mariadb start >/dev/null
fi
if [ -z "$(mariadb -N -e "SHOW DATABASES LIKE 'srtrw'")" ]; then
  mariadb -e "CREATE DATABASE srtrw CHARACTER SET utf8mb4 COLLATE utf8mb4_polish_ci;
    CREATE USER IF NOT EXISTS 'srtrw'@'127.0.0.1' IDENTIFIED BY 'srtrw';
    GRANT ALL ON srtrw.* TO 'srtrw'@'127.0.0.1';"
  mariadb srtrw < db/schema.sql
fi
mariadb srtrw < db/procedures.sql

if [ "$SITE" = "$ROOT/src" ]; then
  dotnet build src/App.vbproj -nologo -v q
fi

mkdir -p "$RUN/tmp"
[ -f "$RUN/nginx.pid" ] && kill "$(cat "$RUN/nginx.pid")" 2>/dev/null || true
[ -f "$RUN/mono.pid" ] && kill "$(cat "$RUN/mono.pid")" 2>/dev/null || true
sleep 1
cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx.log;
events {}
http {
  access_log off;
  client_body_temp_path $RUN/tmp; fastcgi_temp_path $RUN/tmp; proxy_temp_path $RUN/tmp;
  uwsgi_temp_path $RUN/tmp; scgi_temp_path $RUN/tmp;
  server {
    listen 127.0.0.1:$PORT;
    root $SITE;
    location = / { rewrite ^ /default.aspx last; }
    location / {
      fastcgi_pass 127.0.0.1:$FCGI;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
nohup fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:$FCGI \
  > "$RUN/mono.log" 2>&1 &
echo $! > "$RUN/mono.pid"
nginx -c "$RUN/nginx.conf"

for _ in $(seq 1 120); do
  curl -s -o /dev/null "http://127.0.0.1:$PORT/default.aspx" && break
  sleep 1
done
echo "Serving $SITE at http://127.0.0.1:$PORT/"
