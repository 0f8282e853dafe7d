#!/usr/bin/env bash
# Builds and runs all tests of TalveLia: `bash tests/run.sh` (extra arguments go to the xunit console
# runner, e.g. `-method "*Preis*"`). The tests run under mono with the de_AT locale and the fonts of
# stubs/fonts.conf, in Xvfb (720x1280) when there is no display, and, as root, in a private network
# namespace, so that the program's web server ports (80, 9089-9099) and the EFSTA port 5618 never
# clash with a TalveLia running on this machine. Exits non-zero when the build or a test fails.
set -euo pipefail
ROOT=$(cd "$(dirname "$0")/.." && pwd)
cd "$ROOT"

dotnet build tests/TalveLia.Tests.vbproj -nologo -v q

PACKAGES=${NUGET_PACKAGES:-$(dotnet nuget locals global-packages -l | sed -n 's/^global-packages: *//p')}
RUNNER=${PACKAGES%/}/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe
[ -f "$RUNNER" ] || { echo "xunit console runner not found: $RUNNER" >&2; exit 1; }

export LANG=de_AT LC_ALL=de_AT FONTCONFIG_FILE=$ROOT/stubs/fonts.conf
RESULT=$(mktemp)
FLUXBOX_RC=
trap 'rm -f "$RESULT" $FLUXBOX_RC' EXIT

# A dialog that no test closes would wait for ever: the run is cut off after 15 minutes.
TEST=(timeout -k 10 900 mono --debug "$RUNNER" tests/bin/Debug/net48/TalveLia.Tests.dll -parallel none -xml "$RESULT" "$@")
if [ -z "${DISPLAY:-}" ]; then
    # With a window manager the forms get their activation events, as on the till PC.
    FLUXBOX_RC=$(mktemp)
    cp "$ROOT/stubs/fluxbox.init" "$FLUXBOX_RC"
    TEST=(xvfb-run -a -s "-screen 0 720x1280x24" sh -c 'fluxbox -rc "$0" >/dev/null 2>&1 & exec "$@"' "$FLUXBOX_RC" "${TEST[@]}")
fi
if [ "$(id -u)" = 0 ] && command -v unshare >/dev/null && unshare -n true 2>/dev/null; then
    TEST=(unshare -n sh -c 'ip link set lo up && exec "$@"' sh "${TEST[@]}")
fi

STATUS=0
# The key beep (TouchBeep) finds no sound card here; its ALSA complaints are left out.
"${TEST[@]}" 2> >(grep -v 'ALSA lib' >&2) || STATUS=$?

# One plain closing line with the counts, read from the runner's XML result.
if [ -s "$RESULT" ]; then
    Zahl() { grep -o '<assembly [^>]*' "$RESULT" | head -1 | sed -n "s/.* $1=\"\([0-9]*\)\".*/\1/p"; }
    PASSED=$(Zahl passed) FAILED=$(Zahl failed) SKIPPED=$(Zahl skipped)
    echo "${PASSED:-0} passed, ${FAILED:-0} failed, ${SKIPPED:-0} skipped"
    if [ "${PASSED:-0}" = 0 ] && [ "$STATUS" = 0 ]; then STATUS=1; fi
else
    echo "no test result (runner exit code $STATUS)"
    [ "$STATUS" != 0 ] || STATUS=1
fi
exit "$STATUS"
