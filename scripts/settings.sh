# Ports and paths of the portal and the services it runs on, in one place. src/Web.config names
# SQL_PORT in its connection strings and SITE_PORT in its BaseUrl: change them together.
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
SRC="$ROOT/src"
RUN="$ROOT/.run"
SITE_PORT="${SITE_PORT:-8080}"
FASTCGI_PORT="${FASTCGI_PORT:-9090}"
SQL_PORT="${SQL_PORT:-14330}"
PG_PORT="${PG_PORT:-5432}"
PORTAL_DB="${PORTAL_DB:-portal}"
PG_CONNECTION="Host=127.0.0.1;Port=$PG_PORT;Username=portal;Password=portal;Database=$PORTAL_DB"
