#!/bin/bash
# Starts the messenger program (021 FlipMessenger): the broker (messenger server, STOMP 127.0.0.1:61613),
# the OMS stand-in (logins and the message store), the download centre (symbol lists, port 80),
# then bin/FlipMessenger.exe under the display (Xvfb when none is set). Build the solution first.
# Settings: bin/config/MessengerSettings.xml and Exchanges.xml; the OMS address: bin/OMSConfig.xml.
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
bash stubs/activemq/start.sh || exit 1
bash stubs/oms-server/start.sh || exit 1
bash stubs/symbol-download/start.sh || exit 1
cd bin
if [ -n "${DISPLAY:-}" ]; then exec mono FlipMessenger.exe; else exec xvfb-run -a mono FlipMessenger.exe; fi
