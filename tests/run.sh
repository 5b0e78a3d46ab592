#!/usr/bin/env bash
# Builds and runs all tests under Xvfb and Mono. The runner is stopped once it has printed its summary, since Mono
# can hang in the WinForms finalizers at exit; a run that prints no summary in 5 minutes (a rare hang of Mono's
# WinForms under Xvfb) is started once more.
cd "$(dirname "$0")/.." || exit 1
dotnet build tests/TORVIBEX.Tests.vbproj -nologo -v q || exit 1
log=${1:-$(mktemp)}
for attempt in 1 2; do
  MONO_IOMAP=all xvfb-run -a mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/Debug/net48/TORVIBEX.Tests.dll -noappdomain > "$log" 2>&1 &
  runner=$!
  for second in $(seq 1 300); do
    { grep -q "Total: [0-9]*, Errors" "$log" || ! kill -0 $runner 2>/dev/null; } && break; sleep 1
  done
  sleep 2
  pkill -f "TORVIBEX.Tests.dll" 2>/dev/null; wait $runner 2>/dev/null
  grep -q "Total: [0-9]*, Errors" "$log" && break
done
grep -v "^SendMessage" "$log"
grep -q "Total: [0-9]*, Errors: 0, Failed: 0," "$log"
