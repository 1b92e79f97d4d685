#!/bin/bash
# Starts the local ActiveMQ broker (Debian package "activemq", /usr/share/activemq) with this
# folder's activemq.xml: STOMP on 127.0.0.1:61613, data under /tmp. Does nothing if the broker
# already answers. Stop: stubs/activemq/start.sh stop
HERE=$(cd "$(dirname "$0")" && pwd)
export ACTIVEMQ_HOME=/usr/share/activemq
export ACTIVEMQ_BASE=${ACTIVEMQ_BASE:-/tmp/trading-activemq}
export ACTIVEMQ_CONF=$HERE
export ACTIVEMQ_DATA=$ACTIVEMQ_BASE/data
export ACTIVEMQ_TMP=$ACTIVEMQ_BASE/tmp
export ACTIVEMQ_PIDFILE=$ACTIVEMQ_BASE/activemq.pid
export ACTIVEMQ_USER=$(id -un)
mkdir -p "$ACTIVEMQ_DATA" "$ACTIVEMQ_TMP"

up() { (exec 3<>/dev/tcp/127.0.0.1/61613) 2>/dev/null; }

if [ "$1" = "stop" ]; then
    [ -f "$ACTIVEMQ_PIDFILE" ] && kill "$(cat "$ACTIVEMQ_PIDFILE")" 2>/dev/null
    rm -f "$ACTIVEMQ_PIDFILE"
    for i in $(seq 1 30); do up || exit 0; sleep 1; done
    exit 1
fi
if up; then
    echo "ActiveMQ already listening on 127.0.0.1:61613"
    exit 0
fi
/usr/bin/activemq start "xbean:file:$HERE/activemq.xml" >"$ACTIVEMQ_BASE/start.log" 2>&1
for i in $(seq 1 60); do
    if up; then
        echo "ActiveMQ started (STOMP 127.0.0.1:61613)"
        exit 0
    fi
    sleep 1
done
echo "ActiveMQ did not start; see $ACTIVEMQ_BASE/start.log and $ACTIVEMQ_DATA/activemq.log" >&2
exit 1
