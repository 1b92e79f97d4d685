#!/bin/bash
# Starts the Surveillance program (028, bin/FLIP Surveillance.exe) after the services it needs:
# scripts/services.sh (MariaDB with db/, the broker, the feed and the other stand-ins), the OMS
# stand-in (login and admin messages) and the symbol download stand-in. Runs under Xvfb when there
# is no display. Arguments go to the program: "user password" skips the login dialog.
cd "$(dirname "$0")/.."
bash scripts/services.sh || exit 1
bash stubs/oms-server/start.sh || exit 1
bash stubs/symbol-download/start.sh || exit 1
# the browser that opens company reports (xdg-open runs $BROWSER): the stand-in records the addresses
export BROWSER="$PWD/stubs/browser/browser.sh"
cd bin
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
    exec xvfb-run -a mono "FLIP Surveillance.exe" "$@"
fi
exec mono "FLIP Surveillance.exe" "$@"
