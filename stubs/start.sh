#!/bin/bash
# Starts UpdateAssistent.exe with the stand-ins from stubs/: builds, sets up the SQL Server
# stand-in, lays wws.ini, the DB folder and SqlPumpe.exe beside the program, starts the update
# server stand-in (its log: UpdateServer.log beside the program) and the program with
# /URIBASE pointing at it. Further switches are passed on, e.g. bash stubs/start.sh /PID=57,58
set -e
cd "$(dirname "$0")/.."
for p in src/UpdateAssistent.vbproj stubs/UpdateServer/UpdateServer.vbproj stubs/SqlPumpe/SqlPumpe.vbproj; do
  dotnet build "$p" -nologo -v q
done
bash stubs/sqlserver.sh >/dev/null
prog=src/bin/Debug/net48
# DB1 becomes the DB folder's full path: under MONO_IOMAP a relative path with backslashes is not found.
sed "s#^DB1=.*#DB1=$PWD/$prog/DB#" stubs/programm/wws.ini > "$prog/wws.ini"
cp -r stubs/programm/DB "$prog/"
cp stubs/SqlPumpe/bin/Debug/net48/SqlPumpe.exe "$prog/"
port=${PORT:-8765}
mono stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe $port stubs/katalog.json > "$prog/UpdateServer.log" 2>&1 &
server=$!
trap "kill $server" EXIT
sleep 1
cd "$prog"
[ -n "$DISPLAY" ] || xvfb=(xvfb-run -a)
MONO_IOMAP=all "${xvfb[@]}" mono UpdateAssistent.exe /URIBASE=http://127.0.0.1:$port/ "$@"
