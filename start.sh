#!/bin/bash
# ./start.sh starts PostgreSQL, the Mono FastCGI server and nginx; ./start.sh stop stops them.
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
. "$ROOT/site.env"
RUN=$ROOT/.run
mkdir -p "$RUN/tmp"

stopweb() {
  for p in nginx mono; do
    [ -f "$RUN/$p.pid" ] || continue
    pid=$(cat "$RUN/$p.pid"); kill "$pid" 2>/dev/null || true
    for i in $(seq 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.2; done
    kill -9 "$pid" 2>/dev/null || true; rm -f "$RUN/$p.pid"
  done
}
stopit() {
  stopweb
  if [ -f "$RUN/pg.started" ]; then pg_ctlcluster 15 main stop || true; rm -f "$RUN/pg.started"; fi
}
if [ "${1:-}" = stop ]; then stopit; exit 0; fi

APP=$ROOT/src

# (a) PostgreSQL
pg_lsclusters -h | grep -q '^15 *main ' || pg_createcluster -p "$PGPORT" 15 main
pg_conftool 15 main set port "$PGPORT"
if ! pg_ctlcluster 15 main status >/dev/null 2>&1; then
  pg_ctlcluster 15 main start && touch "$RUN/pg.started"
fi
(cd / && runuser -u postgres -- psql -qX -p "$PGPORT" -v ON_ERROR_STOP=1 <<'SQL'
SELECT 'CREATE ROLE welnono' WHERE NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = 'welnono')\gexec
ALTER ROLE welnono LOGIN PASSWORD 'welnono';
SELECT 'CREATE DATABASE welnono OWNER welnono' WHERE NOT EXISTS (SELECT 1 FROM pg_database WHERE datname = 'welnono')\gexec
SQL
)
for f in "$ROOT"/src/db/*.sql; do
  [ -e "$f" ] || continue
  PGPASSWORD=welnono PGOPTIONS=--client-min-messages=warning psql -qX -h 127.0.0.1 -p "$PGPORT" -U welnono -d welnono -v ON_ERROR_STOP=1 -f "$f"
done

# (b) build, then the Mono FastCGI server
dotnet build -v q -nologo "$ROOT/src/WELNONO.vbproj" >"$RUN/build.log" || { cat "$RUN/build.log"; exit 1; }
stopweb
export MONO_IOMAP=all
nohup fastcgi-mono-server4 /applications=/:"$APP" /socket=tcp:127.0.0.1:"$FCGIPORT" >"$RUN/mono.log" 2>&1 &
echo $! >"$RUN/mono.pid"

# (c) nginx
cat >"$RUN/nginx.conf" <<EOF
daemon on;
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx.err;
events { worker_connections 256; }
http {
  access_log $RUN/nginx.access;
  client_body_temp_path $RUN/tmp/body;
  fastcgi_temp_path $RUN/tmp/fastcgi;
  proxy_temp_path $RUN/tmp/proxy;
  uwsgi_temp_path $RUN/tmp/uwsgi;
  scgi_temp_path $RUN/tmp/scgi;
  client_max_body_size 50m;
  server {
    listen 127.0.0.1:$PORT;
    root $APP;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:$FCGIPORT;
    }
  }
}
EOF
nginx -e "$RUN/nginx.err" -c "$RUN/nginx.conf"

# (d) wait for the first answer
end=$((SECONDS + 60))
while [ $SECONDS -lt $end ]; do
  case $(curl -s -o /dev/null -m 60 -w '%{http_code}' "http://127.0.0.1:$PORT/") in
    000|502|503|504) kill -0 "$(cat "$RUN/mono.pid")" 2>/dev/null || break; sleep 1 ;;
    *) echo "http://127.0.0.1:$PORT/"; exit 0 ;;
  esac
done
echo "site did not answer; see $RUN/mono.log" >&2; exit 1
