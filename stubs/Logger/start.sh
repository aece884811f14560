#!/usr/bin/env bash
# Starts the stand-in logger (Logger.vb, built by `dotnet build TempLogger.sln`): builds the pty shim
# (ptyshim.c) into stubs/Logger/bin/ptyshim.so, makes a pty pair with socat whose program end is
# linked as /dev/ttyUSB9, and runs the stand-in on the other end. Arguments go to the stand-in:
# CSV profiles to offer as recordings. Ctrl-C stops it, and the program's link drops.
set -euo pipefail
d="$(cd "$(dirname "$0")" && pwd)"
mkdir -p "$d/bin"
gcc -shared -fPIC -o "$d/bin/ptyshim.so" "$d/ptyshim.c" -ldl
socat pty,raw,echo=0,link=/dev/ttyUSB9 pty,raw,echo=0,link="$d/bin/logger-port" &
s=$!
trap 'kill $s 2>/dev/null || true' EXIT
while [ ! -e "$d/bin/logger-port" ]; do sleep 0.1; done
mono "$d/bin/Debug/net48/Logger.exe" "$d/bin/logger-port" "$@"
