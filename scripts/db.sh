#!/usr/bin/env bash
# Sets up and runs the project's own PostgreSQL server (PostgreSQL 15) for MT2124.
#
#   bash scripts/db.sh start   create the cluster if needed, start it if not running, create the
#                              database mt2124 if missing and (re)load db/schema.sql + db/sample.sql
#                              (the sample sales always cover the last 60 days up to today)
#   bash scripts/db.sh stop    stop the server if it is running
#   bash scripts/db.sh status  say whether it is running
#
# Host 127.0.0.1; the port is the Port=NNNN of the settings file src/INI/初期設定.xml.
# Data folder <root>/.pgdata, socket folder <root>/.pgdata/run, log <root>/.pgdata/server.log.
# Meant to run as root (the server itself runs as user postgres through runuser); run as any
# other user it runs everything as that user. Connect as user postgres (trust), database mt2124.
set -euo pipefail

ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
PGBIN="${PGBIN:-/usr/lib/postgresql/15/bin}"
SETTINGS="$ROOT/src/INI/初期設定.xml"
PGDATA_DIR="$ROOT/.pgdata"
SOCKDIR="$PGDATA_DIR/run"
LOGFILE="$PGDATA_DIR/server.log"
HOST=127.0.0.1
DBNAME=mt2124
DBUSER=postgres
PGUSER_OS=postgres

die() { echo "db.sh: $*" >&2; exit 1; }

[ -x "$PGBIN/pg_ctl" ] || die "PostgreSQL binaries not found in $PGBIN (set PGBIN)"

IS_ROOT=0
[ "$(id -u)" = 0 ] && IS_ROOT=1

# Run a command as the server's OS user (from / so that an unreadable cwd does not matter).
as_pg() {
    if [ "$IS_ROOT" = 1 ]; then
        (cd / && runuser -u "$PGUSER_OS" -- "$@")
    else
        (cd / && "$@")
    fi
}

read_port() {
    [ -f "$SETTINGS" ] || die "settings file not found: $SETTINGS (it must hold a connection string with Port=NNNN)"
    local p
    # tr drops NUL bytes so a UTF-16 file parses too.
    p="$(tr -d '\000' < "$SETTINGS" | grep -o -i -E '(^|[^a-z])port[[:space:]]*=[[:space:]]*[0-9]+' | head -n 1 | grep -o -E '[0-9]+$' || true)"
    [ -n "$p" ] || die "no Port=NNNN found in $SETTINGS"
    echo "$p"
}

is_running() {
    [ -f "$PGDATA_DIR/PG_VERSION" ] && as_pg "$PGBIN/pg_ctl" status -D "$PGDATA_DIR" >/dev/null 2>&1
}

running_port() {
    # Line 4 of postmaster.pid is the port the server listens on.
    sed -n 4p "$PGDATA_DIR/postmaster.pid" 2>/dev/null || true
}

ensure_gitignore() {
    local gi="$ROOT/.gitignore" line
    for line in .pgdata/ bin/ obj/; do
        if [ ! -f "$gi" ] || ! grep -qxF "$line" "$gi"; then
            echo "$line" >> "$gi"
        fi
    done
}

ensure_traversable() {
    # The postgres user must be able to reach <root>/.pgdata.
    [ "$IS_ROOT" = 1 ] || return 0
    if ! runuser -u "$PGUSER_OS" -- test -x "$ROOT"; then
        chmod o+x "$ROOT" 2>/dev/null || true
    fi
    runuser -u "$PGUSER_OS" -- test -x "$ROOT" ||
        die "user $PGUSER_OS cannot reach $ROOT (a parent folder is not traversable; chmod o+x it)"
}

init_cluster() {
    if [ -f "$PGDATA_DIR/PG_VERSION" ]; then
        return 0
    fi
    if [ -d "$PGDATA_DIR" ] && [ -n "$(ls -A "$PGDATA_DIR")" ]; then
        die "$PGDATA_DIR exists, is not empty and holds no cluster; remove it and run again"
    fi
    mkdir -p "$PGDATA_DIR"
    chmod 700 "$PGDATA_DIR"
    [ "$IS_ROOT" = 1 ] && chown "$PGUSER_OS:" "$PGDATA_DIR"
    echo "db.sh: creating cluster in $PGDATA_DIR"
    local loc=C.UTF-8
    locale -a 2>/dev/null | grep -qi '^c\.utf-\?8$' || loc=C
    as_pg "$PGBIN/initdb" -D "$PGDATA_DIR" -U "$DBUSER" --auth=trust -E UTF8 --locale="$loc" >/dev/null
}

prepare_dirs() {
    mkdir -p "$SOCKDIR"
    touch "$LOGFILE"
    if [ "$IS_ROOT" = 1 ]; then
        chown -R "$PGUSER_OS:" "$PGDATA_DIR"
    fi
    chmod 700 "$PGDATA_DIR"
}

start_server() {
    local port="$1"
    if is_running; then
        local cur
        cur="$(running_port)"
        if [ "$cur" = "$port" ]; then
            echo "db.sh: server already running on port $port"
            return 0
        fi
        echo "db.sh: server running on port $cur, settings say $port: restarting"
        as_pg "$PGBIN/pg_ctl" stop -D "$PGDATA_DIR" -m fast -w >/dev/null
    fi
    echo "db.sh: starting server on $HOST:$port"
    if ! as_pg "$PGBIN/pg_ctl" start -D "$PGDATA_DIR" -w -t 60 -l "$LOGFILE" \
            -o "-k $SOCKDIR -p $port -c listen_addresses=$HOST" >/dev/null; then
        echo "db.sh: server did not start; end of $LOGFILE:" >&2
        tail -n 20 "$LOGFILE" >&2 || true
        exit 1
    fi
}

psql_run() {
    local port="$1" db="$2"; shift 2
    PGCLIENTENCODING=UTF8 PGPASSWORD= psql -X -q -h "$HOST" -p "$port" -U "$DBUSER" -d "$db" \
        -v ON_ERROR_STOP=1 "$@"
}

load_database() {
    local port="$1"
    local exists
    exists="$(psql_run "$port" postgres -tA -c "SELECT 1 FROM pg_database WHERE datname = '$DBNAME'")"
    if [ "$exists" != 1 ]; then
        echo "db.sh: creating database $DBNAME"
        psql_run "$port" postgres -c "CREATE DATABASE $DBNAME ENCODING 'UTF8' TEMPLATE template0"
    fi
    echo "db.sh: loading db/schema.sql and db/sample.sql"
    psql_run "$port" "$DBNAME" -f "$ROOT/db/schema.sql" >/dev/null
    psql_run "$port" "$DBNAME" -f "$ROOT/db/sample.sql" >/dev/null
    local n
    n="$(psql_run "$port" "$DBNAME" -tA -c "SELECT count(*) FROM urtzm")"
    echo "db.sh: ready: host=$HOST port=$port database=$DBNAME user=$DBUSER ($n sales rows)"
}

cmd="${1:-}"
case "$cmd" in
    start)
        PORT="$(read_port)"
        ensure_gitignore
        ensure_traversable
        init_cluster
        prepare_dirs
        start_server "$PORT"
        load_database "$PORT"
        ;;
    stop)
        if is_running; then
            as_pg "$PGBIN/pg_ctl" stop -D "$PGDATA_DIR" -m fast -w >/dev/null
            echo "db.sh: server stopped"
        else
            echo "db.sh: server not running"
        fi
        ;;
    status)
        if is_running; then
            echo "db.sh: running on port $(running_port)"
        else
            echo "db.sh: not running"
            exit 3
        fi
        ;;
    *)
        echo "usage: bash scripts/db.sh start|stop|status" >&2
        exit 2
        ;;
esac
