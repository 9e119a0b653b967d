#!/usr/bin/env bash
# Installs on a new Debian machine what the build, the start and the tests need besides the dotnet
# SDK: Mono, Xvfb, unixODBC and SQLite (for the dBASE driver stand-in in stubs/), gcc and make.
set -euo pipefail
missing=$(for p in mono-complete xvfb unixodbc unixodbc-dev libsqlite3-dev gcc make; do
    dpkg -s "$p" >/dev/null 2>&1 || echo "$p"
done)
if [ -n "$missing" ]; then
    sudo=""; [ "$(id -u)" -eq 0 ] || sudo=sudo
    $sudo apt-get update -q
    DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y -q $missing
fi
