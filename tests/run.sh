#!/usr/bin/env bash
# Builds prjEdit and runs its xunit tests under Mono and Xvfb; ends with "N passed, N failed".
# A test that runs over 5 minutes is named and ends the run, instead of holding up CI.
set -uo pipefail
cd "$(dirname "$0")/.."
bash setup.sh || exit 1
export LANG=ja_JP.UTF-8 MONO_IOMAP=all DOTNET_CLI_UI_LANGUAGE=en VSLANG=1033
log=$(mktemp)
xvfb-run -a -s "-screen 0 1280x1024x24" bash -c '(openbox >/dev/null 2>&1 &); dotnet test tests/prjEdit.Tests.vbproj -nologo --blame-hang-timeout 5min --blame-hang-dump-type none "$@"' - "$@" 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
summary=$(grep -E 'Failed: +[0-9]+, Passed: +[0-9]+' "$log" | tail -1)
passed=$(sed -E 's/.*Passed: +([0-9]+).*/\1/' <<<"$summary")
failed=$(sed -E 's/.*Failed: +([0-9]+).*/\1/' <<<"$summary")
echo "${passed:-0} passed, ${failed:-0} failed"
[ -n "$summary" ] || exit 1
exit $rc
