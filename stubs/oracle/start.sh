#!/bin/bash
# Stand-in for the Oracle database server: starts Debian's MariaDB (mariadbd) in sql_mode=ORACLE,
# with a data folder of its own, listening on loopback only. No system service is used; it runs as
# root or as a plain user. Does nothing when the server is already running, and waits until it
# answers. It also writes the instance names (the Data Source of the connection string) that the
# OLE DB stand-in (stubs/OleDb) looks up: lines NAME=host:port in $DRANELIX_TNSNAMES.
#
# Environment:
#   DRANELIX_ORACLE_DIR   folder of the server (data, socket, log)  default /tmp/dranelix-oracle
#   DRANELIX_ORACLE_PORT  TCP port on 127.0.0.1                      default 3521
#   DRANELIX_TNSNAMES     instance file                              default $DRANELIX_ORACLE_DIR/tnsnames.txt
# Usage: bash stubs/oracle/start.sh        (then stubs/oracle/create_user.sh SCOTT TIGER)
set -e
DIR=${DRANELIX_ORACLE_DIR:-/tmp/dranelix-oracle}
PORT=${DRANELIX_ORACLE_PORT:-3521}
TNS=${DRANELIX_TNSNAMES:-$DIR/tnsnames.txt}
mkdir -p "$DIR"
DIR=$(cd "$DIR" && pwd)
SOCK=$DIR/mysqld.sock

# the instance names: ORCL and XE are this machine's server; other lines of the file are kept
mkdir -p "$(dirname "$TNS")"
touch "$TNS"
grep -v -E '^(ORCL|XE)=' "$TNS" > "$TNS.new" || true
printf 'ORCL=localhost:%s\nXE=localhost:%s\n' "$PORT" "$PORT" >> "$TNS.new"
mv "$TNS.new" "$TNS"

ping() { mariadb-admin --no-defaults --socket="$SOCK" -u root ping >/dev/null 2>&1; }
if ping; then
    exit 0
fi

RUNAS=()
[ "$(id -u)" = 0 ] && RUNAS=(--user=root)

cat > "$DIR/my.cnf" <<EOF
[mariadbd]
datadir=$DIR/data
socket=$SOCK
pid-file=$DIR/mysqld.pid
log-error=$DIR/mysqld.log
port=$PORT
bind-address=127.0.0.1
skip-name-resolve
sql_mode=ORACLE
character-set-server=utf8mb4
collation-server=utf8mb4_general_ci
performance_schema=OFF
innodb_buffer_pool_size=32M
innodb_log_file_size=16M
EOF

if [ ! -d "$DIR/data/mysql" ]; then
    mariadb-install-db --no-defaults --datadir="$DIR/data" --auth-root-authentication-method=normal \
        --skip-test-db "${RUNAS[@]}" > "$DIR/install.log" 2>&1 || { cat "$DIR/install.log" >&2; exit 1; }
fi

setsid /usr/sbin/mariadbd --defaults-file="$DIR/my.cnf" "${RUNAS[@]}" < /dev/null > /dev/null 2>&1 &

for i in $(seq 1 120); do
    if ping; then
        exit 0
    fi
    sleep 0.5
done
echo "Oracle stand-in did not start; see $DIR/mysqld.log" >&2
tail -20 "$DIR/mysqld.log" >&2 || true
exit 1
