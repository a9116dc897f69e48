#!/usr/bin/env bash
# Builds and runs WELNONO on Mono's ASP.NET (fastcgi) behind nginx, with PostgreSQL.
#   ./run.sh start   build, start PostgreSQL (loading src/Database into a new database), the site, print the sign-in URL
#   ./run.sh stop    stop the site
#   ./run.sh test    the same start on a fresh database, dotnet test, then stop
# WELNONO_PORT (default 8080) and WELNONO_DBNAME (default welnono) let several copies run side by side.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
port=${WELNONO_PORT:-8080}
db=${WELNONO_DBNAME:-welnono}
run=$root/.run/$port
export MONO_IOMAP=all
export WELNONO_DB="Host=127.0.0.1;Port=5432;Database=$db;Username=welnono;Password=welnono;Pooling=false"
export WELNONO_URL="http://127.0.0.1:$port"

psql_as_postgres() { su postgres -c "psql -q -v ON_ERROR_STOP=1 $*"; }

start_db() { # $1 = fresh: drop the database first
  pg_lsclusters -h | grep -q online || pg_ctlcluster 15 main start
  psql_as_postgres "-c \"DO \\\$\\\$BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'welnono') THEN CREATE ROLE welnono LOGIN PASSWORD 'welnono'; END IF; END\\\$\\\$\""
  [ "${1:-}" = fresh ] && psql_as_postgres "-c 'DROP DATABASE IF EXISTS $db'"
  if ! su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = '$db'\"" | grep -q 1; then
    psql_as_postgres "-c 'CREATE DATABASE $db OWNER welnono'"
    for f in "$root"/src/Database/*.sql; do PGPASSWORD=welnono psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U welnono -d "$db" -f "$f"; done
  fi
}

build() {
  if [ ! -f "$root/src/Scripts/jquery.js" ]; then
    (cd "$root/.run" && npm install --silent --no-save --prefix npm jquery@3 >/dev/null)
    mkdir -p "$root/src/Scripts"; cp "$root/.run/npm/node_modules/jquery/dist/jquery.min.js" "$root/src/Scripts/jquery.js"
  fi
  dotnet build "$root/src/WELNONO.vbproj" -nologo -v q -clp:ErrorsOnly
}

start_site() {
  mkdir -p "$run/tmp"
  cat > "$run/nginx.conf" <<CONF
worker_processes 1;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events { worker_connections 64; }
http {
  access_log off;
  client_body_temp_path $run/tmp; fastcgi_temp_path $run/tmp; proxy_temp_path $run/tmp;
  uwsgi_temp_path $run/tmp; scgi_temp_path $run/tmp;
  include /etc/nginx/mime.types;
  server {
    listen 127.0.0.1:$port;
    root $root/src;
    location / {
      index UI_login.aspx;
      fastcgi_pass 127.0.0.1:$((port + 1000));
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
    }
  }
}
CONF
  setsid fastcgi-mono-server4 /applications=/:"$root/src/" /socket=tcp:127.0.0.1:$((port + 1000)) > "$run/fastcgi.log" 2>&1 &
  echo $! > "$run/fastcgi.pid"
  nginx -c "$run/nginx.conf"
  for _ in $(seq 1 120); do
    curl -s -o /dev/null -w '%{http_code}' "$WELNONO_URL/UI_login.aspx" | grep -q 200 && return 0
    sleep 1
  done
  echo "the site did not answer; see $run/fastcgi.log" >&2; return 1
}

stop_site() {
  [ -f "$run/nginx.pid" ] && kill "$(cat "$run/nginx.pid")" 2>/dev/null || true
  [ -f "$run/fastcgi.pid" ] && kill -- -"$(cat "$run/fastcgi.pid")" 2>/dev/null || true
  rm -f "$run/nginx.pid" "$run/fastcgi.pid"
}

mkdir -p "$run"
case "${1:-start}" in
  start) stop_site; start_db; build; start_site; echo "Sign in at $WELNONO_URL/UI_login.aspx as ADMIN" ;;
  stop) stop_site ;;
  test)
    stop_site; start_db fresh; build; start_site
    trap stop_site EXIT
    dotnet test "$root/tests/WELNONO.Tests.vbproj" -nologo -v q ;;
  *) echo "usage: $0 start|stop|test" >&2; exit 2 ;;
esac
