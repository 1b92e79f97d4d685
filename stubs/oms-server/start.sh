#!/bin/bash
# Starts the order-management back-end stand-in (OmsServer.exe, built into bin/) unless it is already
# running; starts the broker first (stubs/activemq/start.sh) if it is not up. It takes the client's
# requests from the broker on 127.0.0.1:61613 (bin/OMSConfig.xml's ProviderURL); users come from
# users.txt beside this script. Extra request queues (e.g. 027's OMSNO report queues) may follow as
# arguments. Log and pid under /tmp/trading-oms-server. Stop: stubs/oms-server/start.sh stop
HERE=$(cd "$(dirname "$0")" && pwd)
cd "$HERE/../.."
export MONO_IOMAP=all
RUN=/tmp/trading-oms-server
PIDFILE=$RUN/oms-server.pid
LOG=$RUN/oms-server.log
mkdir -p "$RUN"
running() { [ -f "$PIDFILE" ] && kill -0 "$(cat "$PIDFILE")" 2>/dev/null; }

if [ "$1" = "stop" ]; then
    running && kill "$(cat "$PIDFILE")"
    rm -f "$PIDFILE"
    exit 0
fi
if running; then
    echo "OMS stand-in already running (pid $(cat "$PIDFILE"))"
    exit 0
fi
bash stubs/activemq/start.sh >/dev/null || exit 1
: > "$LOG"
(cd bin && exec nohup mono OmsServer.exe "$HERE/users.txt" "$@" >> "$LOG" 2>&1) &
echo $! > "$PIDFILE"
for i in $(seq 1 100); do
    if grep -q "OMS stand-in ready" "$LOG"; then
        echo "OMS stand-in started (log $LOG)"
        exit 0
    fi
    running || break
    sleep 0.2
done
echo "OMS stand-in did not start; see $LOG" >&2
exit 1
