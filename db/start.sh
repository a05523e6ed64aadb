#!/usr/bin/env bash
# Starts the database stand-in on this machine: PostgreSQL 15 (Debian's packages) with orafce,
# in place of the Oracle server the code was written for. Idempotent and quick when already up.
#   - a cluster in $MVPTAX_PGDATA (default /var/tmp/mvptax-pg), port $MVPTAX_PGPORT (default
#     55432), unix socket in /tmp; run as the postgres user when started as root;
#   - the database mvptax with the login roles the connection strings name, orafce, db/00_*.sql
#     (the stand-in's compatibility objects) and then every other db/*.sql in name order, loaded
#     only when the database is created;
#   - db/start.sh --reset drops the database and loads it again.
# Installs nothing (.ci/run installs postgresql-15 and postgresql-15-orafce).
set -euo pipefail
DB_DIR="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
PGBIN=/usr/lib/postgresql/15/bin
PGDATA="${MVPTAX_PGDATA:-/var/tmp/mvptax-pg}"
PGPORT="${MVPTAX_PGPORT:-55432}"
SOCKDIR=/tmp
DBNAME=mvptax
# Login roles: "sa" is the login of 004's connection string; "mvptax" is the login of the
# app.config "Prod" connection string.
ROLES=("sa:YOUR_PASSWORD" "mvptax:mvptax")
# One run at a time for a cluster: test projects start it side by side.
exec 9>"$PGDATA.lock"
flock 9

RESET=0
[ "${1:-}" = "--reset" ] && RESET=1

# Runs a command as the cluster's owner (postgres when we are root).
as_owner() {
  if [ "$(id -u)" = "0" ]; then
    runuser -u postgres -- "$@"
  else
    "$@"
  fi
}

psql_admin() {
  as_owner "$PGBIN/psql" -X -q -h "$SOCKDIR" -p "$PGPORT" -U postgres -v ON_ERROR_STOP=1 "$@"
}

if [ ! -s "$PGDATA/PG_VERSION" ]; then
  mkdir -p "$PGDATA"
  [ "$(id -u)" = "0" ] && chown postgres:postgres "$PGDATA"
  chmod 700 "$PGDATA"
  as_owner "$PGBIN/initdb" -D "$PGDATA" -U postgres --auth-local=trust --auth-host=scram-sha-256 \
    -E UTF8 --locale=C.UTF-8 >/dev/null
fi

if ! as_owner "$PGBIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
  as_owner "$PGBIN/pg_ctl" -D "$PGDATA" -l "$PGDATA/server.log" -w -t 60 \
    -o "-p $PGPORT -k $SOCKDIR -c listen_addresses=localhost" start >/dev/null 9>&-   # the server keeps no lock
fi

for r in "${ROLES[@]}"; do
  name="${r%%:*}"; pass="${r#*:}"
  psql_admin -d postgres -v name="$name" -v pass="$pass" <<'SQL'
SELECT format('CREATE ROLE %I LOGIN', :'name')
 WHERE NOT EXISTS (SELECT 1 FROM pg_roles WHERE rolname = :'name') \gexec
ALTER ROLE :"name" LOGIN SUPERUSER PASSWORD :'pass';
SQL
done

if [ "$RESET" = "1" ]; then
  psql_admin -d postgres -c "DROP DATABASE IF EXISTS $DBNAME WITH (FORCE)"
fi

# Loads orafce, the compatibility objects (00_*.sql) and then every other db/*.sql in name order.
load_db() {
  local f
  psql_admin -d "$DBNAME" -c "CREATE EXTENSION IF NOT EXISTS orafce" || return 1
  psql_admin -d "$DBNAME" -c "ALTER DATABASE $DBNAME SET search_path = public, oracle, pg_catalog" || return 1
  for f in "$DB_DIR"/00_*.sql; do
    [ -e "$f" ] || continue
    psql_admin -d "$DBNAME" -f "$f" || return 1
  done
  for f in "$DB_DIR"/*.sql; do
    [ -e "$f" ] || continue
    case "$(basename "$f")" in 00_*) continue ;; esac
    psql_admin -d "$DBNAME" -f "$f" || return 1
  done
}

exists=$(psql_admin -d postgres -tAc "SELECT 1 FROM pg_database WHERE datname = '$DBNAME'")
if [ "$exists" != "1" ]; then
  psql_admin -d postgres -c "CREATE DATABASE $DBNAME"
  if ! load_db; then
    # A failed load leaves no half-made database behind, so the next run loads it again.
    psql_admin -d postgres -c "DROP DATABASE IF EXISTS $DBNAME WITH (FORCE)" >/dev/null 2>&1 || true
    echo "db/start.sh: loading the database failed" >&2
    exit 1
  fi
fi

echo "PostgreSQL stand-in up: Host=localhost;Port=$PGPORT;Database=$DBNAME (socket $SOCKDIR)"
