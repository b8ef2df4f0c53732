#!/usr/bin/env bash
# Builds the site and serves it on http://127.0.0.1:$PORT/ (default 8080):
# fastcgi-mono-server4 runs the application in src, nginx passes the requests to it.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-9000}
RUN=/tmp/haber-$PORT
dotnet build src/haber.vbproj
mkdir -p $RUN
[ -f $RUN/nginx.pid ] && kill $(cat $RUN/nginx.pid) 2>/dev/null || true
[ -f $RUN/mono.pid ] && kill $(cat $RUN/mono.pid) 2>/dev/null || true
sleep 1
nohup fastcgi-mono-server4 /applications=/:$PWD/src /socket=tcp:127.0.0.1:$FCGI_PORT > $RUN/mono.log 2>&1 &
echo $! > $RUN/mono.pid
cat > $RUN/nginx.conf <<CONF
pid $RUN/nginx.pid;
error_log $RUN/error.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$PORT;
    root $PWD/src;
    location / {
      include /etc/nginx/fastcgi.conf;
      fastcgi_pass 127.0.0.1:$FCGI_PORT;
    }
  }
}
CONF
nginx -c $RUN/nginx.conf
for i in $(seq 60); do
  curl -sf -o /dev/null http://127.0.0.1:$PORT/webform1.aspx && { echo "http://127.0.0.1:$PORT/"; exit 0; }
  sleep 1
done
echo "the site does not answer; see $RUN" >&2
exit 1
