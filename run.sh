#!/bin/bash
# Builds the site and serves it on 127.0.0.1: mono-fastcgi-server4 behind nginx.
# Usage: ./run.sh [site folder, default src] [port, default 8080]
set -e
cd "$(dirname "$0")"
site=$(realpath "${1:-src}") port=${2:-8080}
fastcgi=$((port + 1))
dotnet build src/App.vbproj -nologo -v q
[ "$site" = "$PWD/src" ] || cp -r src/bin "$site/"
export PATH="$PWD/stubs:$PATH"
conf=$(mktemp)
cat > "$conf" <<CONF
daemon off;
pid $conf.pid;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$port;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME $site\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:$fastcgi;
    }
  }
}
CONF
fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$fastcgi &
trap 'kill $!' EXIT
nginx -e stderr -c "$conf"
