#!/usr/bin/env bash
# ./run.sh test   builds the dBASE driver stand-in, the program and its tests, and runs the tests
# ./run.sh start  builds the dBASE driver stand-in and the program, and starts the program
# Both use the X display in DISPLAY, or an Xvfb of their own when there is none.
set -euo pipefail
cd "$(dirname "$0")"
make -s -C stubs/dbase-odbc
# unixODBC finds the data source "dBASE Files" (the stand-in) here
export ODBCSYSINI="$PWD/stubs/dbase-odbc" ODBCINI="$PWD/stubs/dbase-odbc/odbc.ini"
# the program's paths use backslashes, and the program and its dates are Russian
export MONO_IOMAP=all LANG=ru_RU.UTF-8
if [ -z "${DISPLAY:-}" ]; then
    displays=$(mktemp)
    Xvfb -displayfd 3 -screen 0 1280x1024x24 3>"$displays" >/dev/null 2>&1 &
    trap 'kill $! 2>/dev/null; rm -f "$displays"' EXIT
    while [ ! -s "$displays" ]; do sleep 0.1; done
    export DISPLAY=":$(cat "$displays")"
fi
case "${1:-}" in
    test) shift; dotnet build -v q tests && mono tests/bin/Debug/net48/xunit.console.exe tests/bin/Debug/net48/Clientdb.Tests.dll -noappdomain "$@" ;;
    start) dotnet build -v q src && mono src/bin/Debug/net48/Clientdb.exe ;;
    *) echo "usage: $0 test|start" >&2; exit 2 ;;
esac
