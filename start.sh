#!/bin/bash
# Builds the program and starts it: bash start.sh        (under Xvfb when no DISPLAY is set)
#                                  bash start.sh --prepare  (build and lay out only; the tests use it)
# It starts Debian's cupsd with the cups-pdf printer as the default, and lays out the stand-ins of
# stubs/ where the program looks for the programs they replace, in the working folder run/.
set -e
ROOT="$(cd "$(dirname "$0")" && pwd)"
export MONO_IOMAP=all

dotnet build "$ROOT/src/GalneTec.vbproj" -nologo -v q
BIN="$ROOT/src/bin/Debug/net48"

# A printer: Mono's print preview hangs without one.
if ! lpstat -d 2>/dev/null | grep -q PDF; then
    (pgrep cupsd >/dev/null || cupsd) && sleep 1
    lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd && lpadmin -d PDF
fi

# The working folder: relative "C:\..." folders that the program searches are made here.
RUN="$ROOT/run"
mkdir -p "$RUN"
cp -r "$BIN"/. "$RUN"/
# Excel stand-in (stubs/ExcelApplication.vb): gExcel.ExcelExists looks for excel.exe here; nothing starts it.
mkdir -p "$RUN"/'C:\Program Files\Microsoft Office\' && touch "$RUN"/'C:\Program Files\Microsoft Office\'/excel.exe
# Word stand-in (stubs/Word.vb): gUtils.WordExists looks for winword.exe here; nothing starts it.
mkdir -p "$RUN"/'C:\Program Files\Microsoft Office\' && touch "$RUN"/'C:\Program Files\Microsoft Office\'/winword.exe
# Outlook: gOutlook finds outlook.exe here; the stand-in itself is stubs/Outlook.vb, inside the program.
mkdir -p "$RUN"/'C:\Program Files\Microsoft Office\' && touch "$RUN"/'C:\Program Files\Microsoft Office\'/outlook.exe
# powershell.exe and signtool.exe stand-ins (stubs/powershell, stubs/signtool): on the PATH from run/bin, signtool also
# at dlgCodeSign's default path. Mono starts a relative path with backslashes only when the name as written exists and
# the file is at the path with slashes too: a link of that name points to the folders made there.
for t in powershell signtool; do
    dotnet build "$ROOT/stubs/$t/$t.vbproj" -nologo -v q && install -D -m 755 "$ROOT/stubs/$t/bin/Debug/net48/$t.exe" "$RUN/bin/$t.exe"
done
SIGNTOOL='C:\Program Files (x86)\Windows Kits\10\bin\10.0.26100.0\x86\Signtool.exe'
install -D -m 755 "$RUN/bin/signtool.exe" "$RUN/${SIGNTOOL//\\//}" && ln -sfn "${SIGNTOOL//\\//}" "$RUN/$SIGNTOOL"
export PATH="$RUN/bin:$PATH"

[ "$1" = "--prepare" ] && exit 0
cd "$RUN"
if [ -n "$DISPLAY" ]; then mono GalneTec.exe; else xvfb-run -a -s "-screen 0 1400x900x24" mono GalneTec.exe; fi
