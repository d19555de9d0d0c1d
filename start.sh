#!/usr/bin/env bash
# Starts prjEdit as a user starts it (Sub Main, no arguments): on $DISPLAY when there is one,
# else on an Xvfb display :99 (with the openbox window manager, which raises the windows'
# activation events that the start screen waits for). setup.sh installs and starts what the program needs first.
set -euo pipefail
cd "$(dirname "$0")"
bash setup.sh
dotnet build src/prjEdit.vbproj -nologo -v q
export LANG=ja_JP.UTF-8 MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
    export DISPLAY=:99
    pgrep -f "Xvfb :99" >/dev/null || { Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; }
fi
openbox >/dev/null 2>&1 &   # exits by itself where a window manager already runs
sleep 1
exec mono src/bin/Debug/net48/prjEdit.exe
