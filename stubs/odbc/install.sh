#!/bin/sh
# install.sh - builds and registers the stand-in ODBC driver (standin_odbc.c) used for
# tests and for running the program here: it answers to the MS Access, SQL Server and
# Visual FoxPro driver names the program uses and hands all work to SQLite.
# Run as root; safe to run again. Optional: DATADIR=/dir (folder of the SQL Server
# stand-in databases <Database>.db, written as DataDir in odbcinst.ini; the environment
# variable STANDIN_SQLSERVER_DIR overrides it at run time; default /tmp).
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
LIBDIR=/usr/local/lib/standin-odbc
SO=$LIBDIR/libstandinodbc.so
ARCH=$(gcc -print-multiarch 2>/dev/null || dpkg-architecture -qDEB_HOST_MULTIARCH)
REAL=/usr/lib/$ARCH/odbc/libsqlite3odbc.so

need=""
command -v gcc >/dev/null 2>&1 || need="$need gcc"
[ -f /usr/include/sqlite3.h ] || need="$need libsqlite3-dev"
[ -f /usr/include/sql.h ] && command -v odbcinst >/dev/null 2>&1 || need="$need unixodbc-dev unixodbc"
[ -f "$REAL" ] || need="$need libsqliteodbc"
if [ -n "$need" ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need
fi

mkdir -p "$LIBDIR"
gcc -O2 -Wall -shared -fPIC -DREAL_DRIVER="\"$REAL\"" -o "$SO.tmp" "$HERE/standin_odbc.c" -lsqlite3 -lodbcinst -ldl -lpthread
mv -f "$SO.tmp" "$SO"

register() {
    name=$1; extra=$2
    # drop any earlier entry (each -u lowers its usage count), then write a fresh one
    i=0
    while [ $i -lt 20 ] && odbcinst -q -d -n "$name" >/dev/null 2>&1; do
        odbcinst -u -d -n "$name" >/dev/null 2>&1 || true
        i=$((i + 1))
    done
    printf '[%s]\nDescription=Stand-in driver (SQLite) for %s\nDriver=%s\n%s' \
        "$name" "$name" "$SO" "$extra" | odbcinst -i -d -r >/dev/null
}

register "Microsoft Access Driver (*.mdb)" ""
register "Microsoft Visual FoxPro Driver" ""
for n in "SQL Server" "SQL Server Native Client 10.0" "SQL Server Native Client 11.0" \
         "ODBC Driver 11 for SQL Server" "ODBC Driver 13 for SQL Server" "ODBC Driver 17 for SQL Server"; do
    if [ -n "$DATADIR" ]; then register "$n" "DataDir=$DATADIR
"; else register "$n" ""; fi
done
echo "stand-in ODBC driver installed: $SO"
