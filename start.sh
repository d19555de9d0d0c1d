#!/usr/bin/env bash
# Starts prjEdit as a user starts it (Sub Main, no arguments): on $DISPLAY when there is one,
# else under Xvfb. setup.sh installs and starts what the program needs first.
set -euo pipefail
cd "$(dirname "$0")"
bash setup.sh
dotnet build src/prjEdit.vbproj -nologo -v q
export LANG=ja_JP.UTF-8 MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
    exec mono src/bin/Debug/net48/prjEdit.exe
fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" bash -c '(openbox >/dev/null 2>&1 &); exec mono src/bin/Debug/net48/prjEdit.exe'
