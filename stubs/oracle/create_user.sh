#!/bin/bash
# Stand-in for creating an Oracle user on the Oracle stand-in (MariaDB, see start.sh): the user NAME
# (upper case, as Oracle keeps it) becomes a MariaDB user NAME with the password given and a database
# NAME that is his schema; he gets all rights on it, and his schema gets the data dictionary views
# of dictionary.sql. An optional SQL file is then run as that user in his schema, the way SQL*Plus
# runs a script: a statement ends with ';' at the end of a line, a PL/SQL unit (CREATE PROCEDURE,
# FUNCTION, PACKAGE, TRIGGER, or a block) ends with a line holding only '/'. A file that uses the
# mariadb client's DELIMITER command is run as it is.
# Run again, it sets the password and renews the views; his objects stay.
#
# Usage: bash stubs/oracle/create_user.sh NAME PASSWORD [sqlfile]
# Environment: DRANELIX_ORACLE_DIR as for start.sh (the server must be running).
set -e
if [ $# -lt 2 ]; then
    echo "usage: $0 NAME PASSWORD [sqlfile]" >&2
    exit 2
fi
HERE=$(cd "$(dirname "$0")" && pwd)
DIR=${DRANELIX_ORACLE_DIR:-/tmp/dranelix-oracle}
SOCK=$(cd "$DIR" && pwd)/mysqld.sock
NAME=$(echo "$1" | tr '[:lower:]' '[:upper:]')
PASS=$2
case "$NAME" in
    *[!A-Z0-9_\$#]*|[!A-Z]*) echo "invalid user name: $NAME" >&2; exit 2 ;;
esac
QPASS=$(printf '%s' "$PASS" | sed "s/\\\\/\\\\\\\\/g; s/'/''/g")

mariadb --no-defaults --socket="$SOCK" -u root <<EOF
CREATE DATABASE IF NOT EXISTS \`$NAME\`;
CREATE USER IF NOT EXISTS '$NAME'@'%' IDENTIFIED BY '$QPASS';
ALTER USER '$NAME'@'%' IDENTIFIED BY '$QPASS';
GRANT ALL PRIVILEGES ON \`$NAME\`.* TO '$NAME'@'%';
EOF

export MYSQL_PWD="$PASS"
mariadb --no-defaults --socket="$SOCK" -u "$NAME" "$NAME" < "$HERE/dictionary.sql"

if [ -n "$3" ]; then
    if grep -qi '^[[:space:]]*DELIMITER' "$3"; then
        mariadb --no-defaults --socket="$SOCK" -u "$NAME" "$NAME" < "$3"
    else
        awk '
        BEGIN { print "DELIMITER ;;;;"; buf = ""; plsql = 0 }
        {
            sub(/\r$/, "")
            if ($0 ~ /^[ \t]*\/[ \t]*$/) { if (buf != "") print buf ";;;;"; buf = ""; plsql = 0; next }
            if (buf == "" && ($0 ~ /^[ \t]*$/ || $0 ~ /^[ \t]*--/)) next
            if (buf == "" && toupper($0) ~ /^[ \t]*(CREATE[ \t]+(OR[ \t]+REPLACE[ \t]+)?(PROCEDURE|FUNCTION|PACKAGE|TRIGGER|TYPE)|DECLARE|BEGIN)/) plsql = 1
            buf = buf $0 "\n"
            if (!plsql && $0 ~ /;[ \t]*$/) { sub(/;[ \t]*\n$/, "", buf); print buf ";;;;"; buf = "" }
        }
        END { if (buf != "") print buf ";;;;" }' "$3" |
        mariadb --no-defaults --socket="$SOCK" -u "$NAME" "$NAME"
    fi
fi
