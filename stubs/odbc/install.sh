#!/bin/sh
# Builds the stand-in for the "Microsoft Access Driver (*.mdb)" ODBC driver and registers it with
# unixODBC. Needs gcc, make and the Debian packages unixodbc-dev, libsqliteodbc, libsqlite3-dev.
# Safe to run again.
set -e
cd "$(dirname "$0")"
make -s
install -D -m 755 libaccessodbc.so /usr/local/lib/odbc/libaccessodbc.so
NAME="Microsoft Access Driver (*.mdb)"
while odbcinst -q -d -n "$NAME" >/dev/null 2>&1; do odbcinst -u -d -n "$NAME" >/dev/null; done
odbcinst -i -d -r >/dev/null <<INI
[$NAME]
Description=Access .mdb files kept as SQLite databases (stand-in over libsqliteodbc)
Driver=/usr/local/lib/odbc/libaccessodbc.so
INI
odbcinst -q -d -n "$NAME"
