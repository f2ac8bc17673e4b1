#!/usr/bin/env bash
# Installs what is missing, builds, and starts PostgreSQL, the SQL Server stand-in, the site
# (fastcgi-mono-server4) and nginx on 127.0.0.1. FRESH_DB=1 loads the schema into a new database.
set -euo pipefail
source "$(dirname "$0")/settings.sh"
mkdir -p "$RUN"

need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v fastcgi-mono-server4 >/dev/null || need+=(mono-fastcgi-server4)
command -v nginx >/dev/null || need+=(nginx-light)
command -v pg_ctlcluster >/dev/null && ls /etc/postgresql/*/main >/dev/null 2>&1 || need+=(postgresql)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

dotnet build "$SRC/ManagementPortal.vbproj" -nologo -v q -clp:ErrorsOnly
dotnet build "$ROOT/stubs/SqlServer/SqlServer.vbproj" -nologo -v q -clp:ErrorsOnly -o "$RUN/sqlserver"

# PostgreSQL, with the portal's role and database.
PG_VERSION=$(ls /etc/postgresql | sort -V | tail -n 1)
if ! pg_ctlcluster "$PG_VERSION" main status >/dev/null 2>&1; then
  pg_ctlcluster "$PG_VERSION" main start
  head -n 1 "/var/lib/postgresql/$PG_VERSION/main/postmaster.pid" >"$RUN/postgresql.pid"
fi
psql_admin() { runuser -u postgres -- psql -p "$PG_PORT" -v ON_ERROR_STOP=1 -qtA "$@"; }
[ -n "$(psql_admin -c "SELECT 1 FROM pg_roles WHERE rolname = 'portal'")" ] || psql_admin -c "CREATE ROLE portal LOGIN PASSWORD 'portal'"
if [ "${FRESH_DB:-0}" = 1 ]; then psql_admin -c "DROP DATABASE IF EXISTS $PORTAL_DB"; fi
if [ -z "$(psql_admin -c "SELECT 1 FROM pg_database WHERE datname = '$PORTAL_DB'")" ]; then
  psql_admin -c "CREATE DATABASE $PORTAL_DB OWNER portal"
  PGPASSWORD=portal psql -h 127.0.0.1 -p "$PG_PORT" -U portal -d "$PORTAL_DB" -v ON_ERROR_STOP=1 -q -f "$SRC/App_Data/Portal.sql"
fi

wait_port() { for _ in $(seq 1 120); do (echo >"/dev/tcp/127.0.0.1/$1") 2>/dev/null && return 0; sleep 0.5; done; echo "port $1 did not open" >&2; return 1; }

dotnet "$RUN/sqlserver/SqlServer.dll" "$SQL_PORT" "$PG_CONNECTION" >"$RUN/sqlserver.log" 2>&1 &
echo $! >"$RUN/sqlserver.pid"
wait_port "$SQL_PORT"

fastcgi-mono-server4 /applications=/:"$SRC" /socket=tcp:127.0.0.1:"$FASTCGI_PORT" >"$RUN/fastcgi.log" 2>&1 &
echo $! >"$RUN/fastcgi.pid"
wait_port "$FASTCGI_PORT"

cat >"$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  include /etc/nginx/mime.types;
  access_log off;
  client_body_temp_path $RUN/nginx-body;
  fastcgi_temp_path $RUN/nginx-fastcgi;
  client_max_body_size 20m;
  server {
    listen 127.0.0.1:$SITE_PORT;
    root $SRC;
    location = / { return 302 /Default.aspx; }
    location ~* ^/(App_Data|App_GlobalResources|bin|obj)/ { deny all; }
    location ~* \.(css|png|gif|jpg|js)$ { }
    location / {
      fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
nginx -c "$RUN/nginx.conf" -p "$RUN"
wait_port "$SITE_PORT"
echo "Management portal: http://127.0.0.1:$SITE_PORT/"
