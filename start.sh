#!/usr/bin/env bash
# Starts the valet back office on this machine: PostgreSQL with the schema, the SQL Server stand-in, and the
# web application (003_RALVINIX) under fastcgi-mono-server4 behind nginx, all on 127.0.0.1.
#   ./start.sh          build, then start everything (the site answers on http://127.0.0.1:$WEB_PORT/)
#   ./start.sh stop     stop everything
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
RUN=${VALET_RUN_DIR:-/tmp/valet-run}
PG_PORT=${PG_PORT:-55432}
SQL_PORT=${SQL_PORT:-14330}
FCGI_PORT=${FCGI_PORT:-9123}
WEB_PORT=${WEB_PORT:-8088}
PG_BIN=/usr/lib/postgresql/15/bin
export MONO_IOMAP=all

stop() {
  for name in nginx fastcgi listeners sqlserver; do
    if [ -f "$RUN/$name.pid" ]; then kill "$(cat "$RUN/$name.pid")" 2>/dev/null || true; rm -f "$RUN/$name.pid"; fi
  done
  if [ -f "$RUN/pg/postmaster.pid" ]; then runuser -u postgres -- "$PG_BIN/pg_ctl" -D "$RUN/pg" -m fast stop >/dev/null || true; fi
}

wait_port() {
  for _ in $(seq 1 120); do
    (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null && return 0
    sleep 0.5
  done
  echo "start.sh: nothing answers on port $1 ($2)" >&2
  return 1
}

if [ "${1:-}" = stop ]; then stop; exit 0; fi
stop

mkdir -p "$RUN"
dotnet build ValetBackOffice.sln -v q -nologo >"$RUN/build.log" 2>&1 || { cat "$RUN/build.log"; exit 1; }
chmod 755 "$RUN"

# PostgreSQL: a fresh cluster and database, with the schema of the data-access layer.
rm -rf "$RUN/pg"
mkdir -p "$RUN/pg"
chown postgres "$RUN/pg"
runuser -u postgres -- "$PG_BIN/initdb" -D "$RUN/pg" -U postgres -A trust >/dev/null
runuser -u postgres -- "$PG_BIN/pg_ctl" -D "$RUN/pg" -l "$RUN/pg/server.log" -o "-p $PG_PORT -k /tmp -c listen_addresses=127.0.0.1" start >/dev/null
wait_port "$PG_PORT" PostgreSQL
psql -q -h 127.0.0.1 -p "$PG_PORT" -U postgres -c "CREATE DATABASE cvps" >/dev/null
PGOPTIONS=--client-min-messages=warning psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p "$PG_PORT" -U postgres -d cvps -f 007_CVPS_DAL/src/Schema.sql >/dev/null
# The settings that point the product at the stand-ins of the outside services.
PGOPTIONS=--client-min-messages=warning psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p "$PG_PORT" -U postgres -d cvps -f 007_CVPS_DAL/src/Seed.sql >/dev/null

# The SQL Server stand-in in front of it.
dotnet stubs/SqlServer/bin/Debug/SqlServer.dll "$SQL_PORT" "Host=127.0.0.1;Port=$PG_PORT;Username=postgres;Database=cvps" 007_CVPS_DAL/src/Schema.sql >"$RUN/sqlserver.log" 2>&1 &
echo $! >"$RUN/sqlserver.pid"
wait_port "$SQL_PORT" "SQL Server stand-in"

# The stand-ins of the outside services: SMTP on 2525, the hotel PMS on 5005, the card processors on 5010 (their
# certificate is added to Mono's trust store), and the SOAP/REST ones in the web application under /stubs.
OPENSSL_CONF="$ROOT/stubs/Services/Listeners/openssl.cnf" VALET_RUN_DIR="$RUN" dotnet stubs/Services/Listeners/bin/Listeners.dll 2525 5005 5010 >"$RUN/listeners.log" 2>&1 &
echo $! >"$RUN/listeners.pid"
wait_port 5010 "stand-ins of the outside services"
cert-sync --quiet --user "$RUN/stubs/stand-in.crt"

# The web application.
VALET_RUN_DIR="$RUN" fastcgi-mono-server4 --applications=/:"$ROOT/003_RALVINIX/src",/stubs:"$ROOT/stubs/Services" --socket=tcp:127.0.0.1:"$FCGI_PORT" >"$RUN/fastcgi.log" 2>&1 &
echo $! >"$RUN/fastcgi.pid"
wait_port "$FCGI_PORT" fastcgi-mono-server4
cat >"$RUN/nginx.conf" <<CONF
daemon off;
pid $RUN/nginx-master.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  access_log $RUN/nginx-access.log;
  client_max_body_size 100m;
  server {
    listen 127.0.0.1:$WEB_PORT;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_read_timeout 300;
      root $ROOT/003_RALVINIX/src;
      fastcgi_pass 127.0.0.1:$FCGI_PORT;
    }
  }
}
CONF
nginx -c "$RUN/nginx.conf" >"$RUN/nginx.out" 2>&1 &
echo $! >"$RUN/nginx.pid"
wait_port "$WEB_PORT" nginx
echo "start.sh: the back office answers on http://127.0.0.1:$WEB_PORT/ (logs in $RUN)"
