#!/usr/bin/env bash
# Starts the program here: builds it, keeps its config.ini in run/ (pointed at the sample database on first use),
# starts the stand-ins it talks to, and opens the main window (under Xvfb when no display is set).
set -e
top=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$top/src/TORVIBEX.vbproj" -nologo -v q
mkdir -p "$top/run" && cd "$top/run"
[ -f nevo_sample.db ] || sqlite3 nevo_sample.db < "$top/src/Data/nevo_sample.sql"
[ -f config.ini ] || printf '[NEVODatabase]\nConnectionString=PROVIDER=Microsoft.Jet.OLEDB.4.0; Data Source=%s;\n' "$PWD/nevo_sample.db" > config.ini
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then exec mono "$top/src/bin/Debug/net48/TORVIBEX.exe"; fi
exec xvfb-run -a mono "$top/src/bin/Debug/net48/TORVIBEX.exe"
