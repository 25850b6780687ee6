#!/usr/bin/env bash
# Builds the module and the stand-in portal, lays the site out in site/ as a portal would and serves
# it on 127.0.0.1:${PORT:-8080} with fastcgi-mono-server4 behind nginx, until stopped.
# "./run.sh test" serves it on a free port instead, runs the tests against it, and stops it.
set -e
cd "$(dirname "$0")"
rm -rf site
dotnet build src -o site/bin
mkdir -p site/DesktopModules/marquee site/nginx
cp -r src/*.ascx src/*.dnn src/App_LocalResources site/DesktopModules/marquee/
cp stubs/Default.aspx stubs/web.config site/
free_port() { python3 -c 'import socket; s=socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])'; }
port=${PORT:-8080}
[ "$1" = test ] && port=$(free_port)
fcgi=$(free_port)
cat > site/nginx/nginx.conf <<CONF
daemon off;
pid $PWD/site/nginx/nginx.pid;
error_log stderr;
events {}
http {
  access_log off;
  client_body_temp_path $PWD/site/nginx; fastcgi_temp_path $PWD/site/nginx;
  proxy_temp_path $PWD/site/nginx; uwsgi_temp_path $PWD/site/nginx; scgi_temp_path $PWD/site/nginx;
  server {
    listen 127.0.0.1:$port;
    root $PWD/site;
    location / {
      fastcgi_pass 127.0.0.1:$fcgi;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
fastcgi-mono-server4 /applications=/:$PWD/site/ /socket=tcp:127.0.0.1:$fcgi &
servers=$!
nginx -p "$PWD/site/nginx" -c "$PWD/site/nginx/nginx.conf" &
servers="$servers $!"
trap 'kill $servers 2>/dev/null' EXIT
echo "Serving http://127.0.0.1:$port/Default.aspx?mid=1"
if [ "$1" = test ]; then
  for i in $(seq 120); do curl -sf -o /dev/null "http://127.0.0.1:$port/Default.aspx?mid=1" && break; sleep 1; done
  SITE_URL=http://127.0.0.1:$port dotnet test tests
else
  wait
fi
