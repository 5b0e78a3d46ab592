#!/usr/bin/env bash
# Starts the program here: builds it, keeps its config.ini in run/ (pointed at the sample database on first use),
# starts the stand-ins it talks to, and opens the main window (under Xvfb when no display is set).
set -e
top=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$top/src/TORVIBEX.vbproj" -nologo -v q
dotnet build "$top/stubs/LicenseServer/LicenseServer.vbproj" -nologo -v q
mkdir -p "$top/run" && cd "$top/run"
[ -f nevo_sample.db ] || sqlite3 nevo_sample.db < "$top/src/Data/nevo_sample.sql"
[ -f config.ini ] || printf '[NEVODatabase]\nConnectionString=PROVIDER=Microsoft.Jet.OLEDB.4.0; Data Source=%s;\n[ModOptieStdLPInterface]\nPadLPSolver=/usr/bin/\nLPProgrammaNaam=lp_solve\n' "$PWD/nevo_sample.db" > config.ini
export MONO_IOMAP=all
# The PDF printer (Debian's cups + printer-driver-cups-pdf, PDFs land in ~/PDF): Mono's print preview and printing need a printer.
pgrep -x cupsd >/dev/null || { cupsd; sleep 1; }
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null; lpoptions -d PDF >/dev/null
mono "$top/stubs/LicenseServer/bin/Debug/net48/LicenseServer.exe" & trap "kill $!" EXIT
if [ -n "$DISPLAY" ]; then mono "$top/src/bin/Debug/net48/TORVIBEX.exe"; else xvfb-run -a mono "$top/src/bin/Debug/net48/TORVIBEX.exe"; fi
