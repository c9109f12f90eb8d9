#!/usr/bin/env bash
# Starts the window under Mono in run/, a working folder that stands in for C:\Windows: it holds
# the stand-in shell file `C:\Windows\explorer.exe`, and stubs/ comes first on PATH.
set -e
root=$(cd "$(dirname "$0")" && pwd)
dotnet build "$root/src" -v q -nologo
[ -d "$root/stubs/node_modules" ] || npm ci --prefix "$root/stubs"
mkdir -p "$root/run"
cd "$root/run"
node "$root/stubs/empty-shell-file.js"
PATH="$root/stubs:$PATH" exec mono "$root/src/bin/Debug/net48/Windows7StartOrbChanger.exe"
