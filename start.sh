#!/bin/sh
# Builds the site, creates its database from the schema when it is missing, and serves it on
# 127.0.0.1:$PORT through nginx and mono-fastcgi-server4 (both from Debian).
# Settings: PORT (8080), WEB_ROOT (src), RUN_DIR (.run: nginx's files and logs), NO_BUILD=1 to skip the build.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-$((PORT + 1))}
WEB_ROOT=$(realpath "${WEB_ROOT:-src}")
RUN_DIR=$(realpath -m "${RUN_DIR:-.run}")
[ -n "$NO_BUILD" ] || dotnet build src/PriteTec.vbproj -nologo -v q
[ -f "$WEB_ROOT/App_Data/lanvevan.db" ] || sqlite3 "$WEB_ROOT/App_Data/lanvevan.db" < "$WEB_ROOT/App_Data/schema.sql"
mkdir -p "$RUN_DIR"
cat > "$RUN_DIR/nginx.conf" <<CONF
daemon off;
pid $RUN_DIR/nginx.pid;
error_log $RUN_DIR/nginx-error.log;
events {}
http {
  access_log off;
  client_max_body_size 20m;
  client_body_temp_path $RUN_DIR/body;
  fastcgi_temp_path $RUN_DIR/fastcgi;
  proxy_temp_path $RUN_DIR/proxy;
  server {
    listen 127.0.0.1:$PORT;
    root $WEB_ROOT;
    index Index.aspx;
    # The pages are UTF-8 (web.config); Mono leaves the charset out of Content-Type.
    charset utf-8;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:$FCGI_PORT;
    }
  }
}
CONF
# Mono compiles the VB pages with vbnc: the stand-in in stubs/ comes first on the PATH.
PATH="$PWD/stubs:$PATH" fastcgi-mono-server4 /applications=/:"$WEB_ROOT" /socket=tcp:127.0.0.1:$FCGI_PORT > "$RUN_DIR/fastcgi.log" 2>&1 &
trap 'kill $! 2>/dev/null' EXIT INT TERM
nginx -c "$RUN_DIR/nginx.conf" -e "$RUN_DIR/nginx-error.log"
