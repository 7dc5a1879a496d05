#!/bin/sh
# Stand-in for the Windows install of PostgreSQL 9.6 that DbUty expects at C:\ or D:\PostgreSQL\9.6
# (Mono runs D:\PostgreSQL\9.6\bin\pg_dump.exe as /PostgreSQL/9.6/bin/pg_dump.exe). It starts
# Debian's server on localhost:5432, gives the postgres role the password kokuho with a password
# file for the -w calls, links the client programs under /PostgreSQL/9.6/bin, then runs the
# given command with PGHOST=localhost (libpq's default on Windows) and this folder (iisreset.exe)
# on PATH. Run as root: sh stubs/postgresql-windows.sh COMMAND...
set -e
stubs=$(cd "$(dirname "$0")" && pwd)
ver=$(ls /usr/lib/postgresql | sort -n | tail -n 1)
pg_ctlcluster "$ver" main status >/dev/null || pg_ctlcluster "$ver" main start
(cd / && runuser -u postgres -- psql -q -c "ALTER ROLE postgres PASSWORD 'kokuho'")
mkdir -p /PostgreSQL/9.6/bin
echo "localhost:5432:*:postgres:kokuho" > /PostgreSQL/9.6/pgpass.conf
chmod 600 /PostgreSQL/9.6/pgpass.conf
for tool in pg_dump pg_restore dropdb createdb; do
  ln -sf "/usr/lib/postgresql/$ver/bin/$tool" "/PostgreSQL/9.6/bin/$tool.exe"
done
PGHOST=localhost PGPASSFILE=/PostgreSQL/9.6/pgpass.conf PATH="$stubs:$PATH" exec "$@"
