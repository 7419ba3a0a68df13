#!/usr/bin/env bash
# Builds the solution and runs every test. Starts what the tests need and stops it after:
# a PostgreSQL cluster of its own, the SQL Server stand-in in front of it, and an X display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Enterprise.slnx

WORK=$(mktemp -d)
PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
chown postgres "$WORK"
cleanup() {
    [ -n "${STANDIN:-}" ] && kill "$STANDIN" 2>/dev/null
    [ -n "${XVFB:-}" ] && kill "$XVFB" 2>/dev/null
    su postgres -c "$PGBIN/pg_ctl -D $WORK/data -m fast stop" >/dev/null 2>&1 || true
    rm -rf "$WORK"
}
trap cleanup EXIT
su postgres -c "$PGBIN/initdb -D $WORK/data -A trust -U spm" >/dev/null
su postgres -c "$PGBIN/pg_ctl -D $WORK/data -l $WORK/pg.log -o '-p 55432 -k $WORK -c listen_addresses=127.0.0.1' -w start" >/dev/null

dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll 14330 "Host=127.0.0.1;Port=55432;Username=spm;Database=postgres" &
STANDIN=$!
until (echo > /dev/tcp/127.0.0.1/14330) 2>/dev/null; do sleep 0.2; done
export SPM_SQLSERVER="Data Source=127.0.0.1,14330;User ID=sa;Password=stand-in;Pooling=false"

# Xvfb writes its display number once it accepts connections.
Xvfb -displayfd 5 -nolisten tcp 5>"$WORK/display" 2>/dev/null &
XVFB=$!
until [ -s "$WORK/display" ]; do sleep 0.2; done
export DISPLAY=":$(cat "$WORK/display")"

dotnet test Enterprise.slnx --no-build
