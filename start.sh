#!/usr/bin/env bash
# Builds everything, then serves 002's app at / and the ContentService stand-in at /ContentService
# on 127.0.0.1:$PORT (default 8080): nginx in front of fastcgi-mono-server4, in the foreground.
# With arguments, runs them as a command once the host answers, then stops both servers.
set -eu
cd "$(dirname "$0")"
dotnet build BackEnd.slnx
tmp=$(mktemp -d)
port=${PORT:-8080}
cat > "$tmp/nginx.conf" <<CONF
daemon off;
master_process off;
pid $tmp/nginx.pid;
error_log $tmp/error.log;
events {}
http {
  access_log $tmp/access.log;
  client_body_temp_path $tmp/body;
  fastcgi_temp_path $tmp/fastcgi;
  proxy_temp_path $tmp/proxy;
  uwsgi_temp_path $tmp/uwsgi;
  scgi_temp_path $tmp/scgi;
  server {
    listen 127.0.0.1:$port;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass unix:$tmp/fastcgi.sock;
    }
  }
}
CONF
fastcgi-mono-server4 --socket=unix:$tmp/fastcgi.sock \
  --applications=/:$PWD/002_RalriNoPageMapping/src,/ContentService:$PWD/stubs/ContentService &
mono_pid=$!
nginx -c "$tmp/nginx.conf" &
nginx_pid=$!
trap 'kill $nginx_pid $mono_pid 2>/dev/null; wait; rm -rf "$tmp"' EXIT
trap 'exit 1' INT TERM
if [ $# -eq 0 ]; then wait; exit; fi
for i in $(seq 60); do
  curl -sf -o /dev/null http://127.0.0.1:$port/PageMappingsService.asmx && break
  sleep 1
done
"$@"
