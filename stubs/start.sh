#!/usr/bin/env bash
# Starts TalveLia here: lays out the stand-in C: drive in the working directory, starts the EFSTA
# service stand-in, puts the remote-support stand-in on the desktop and runs the program with mono
# (in Xvfb at 720x1280 when there is no display). Working directory: $TALVELIA_RUN (default run/).
set -e
ROOT=$(cd "$(dirname "$0")/.." && pwd)
RUN=${TALVELIA_RUN:-$ROOT/run}
export LANG=de_AT LC_ALL=de_AT FONTCONFIG_FILE=${FONTCONFIG_FILE:-$ROOT/stubs/fonts.conf}
EXE=$ROOT/src/bin/Debug/net48/TalveLia.exe
dotnet build "$ROOT/src/TalveLia.vbproj" -nologo -v q >/dev/null
dotnet build "$ROOT/stubs/EfstaService/EfstaService.vbproj" -nologo -v q >/dev/null
dotnet build "$ROOT/stubs/Fernwartung/Fernwartung.vbproj" -nologo -v q >/dev/null

mkdir -p "$RUN/c:/TalveLia"
cd "$RUN"
rm -rf "c:/TalveLia/WSRV" && cp -r "$ROOT/src/WSRV" "c:/TalveLia/WSRV"
[ -e "c:/talvelia" ] || ln -s TalveLia "c:/talvelia"
[ -e 'C:\TalveLia\WSRV' ] || ln -s "c:/TalveLia/WSRV" 'C:\TalveLia\WSRV'

DESKTOP=$HOME/Desktop
mkdir -p "$DESKTOP"
cp "$ROOT"/stubs/Fernwartung/bin/Debug/net48/AnyDesk\ Fernwartung.exe "$DESKTOP/"

mono "$ROOT/stubs/EfstaService/bin/Debug/net48/EfstaService.exe" 5618 "$RUN/efsta-journal.json" > "$RUN/efsta.log" 2>&1 &
EFSTA=$!
trap 'kill $EFSTA 2>/dev/null' EXIT

if [ -n "$DISPLAY" ]; then
    mono "$EXE"
else
    # With a window manager the forms get their activation events, as on the till PC.
    cp "$ROOT/stubs/fluxbox.init" "$RUN/fluxbox.init"
    xvfb-run -a -s "-screen 0 720x1280x24" sh -c 'fluxbox -rc "$1" >/dev/null 2>&1 & exec mono "$0"' "$EXE" "$RUN/fluxbox.init"
fi
