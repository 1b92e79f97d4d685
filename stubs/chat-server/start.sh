#!/bin/bash
# Starts the chat server stand-in (ChatServer.exe, built into bin/) unless it is already running.
# It needs the ActiveMQ broker (stubs/activemq/start.sh) on 127.0.0.1:61613 and listens on no port
# of its own: it serves the queue LANDENIX.SERVERREQ and the topic LANDENIX.STATUS there.
# Stop: stubs/chat-server/start.sh stop
cd "$(dirname "$0")/../.."
export MONO_IOMAP=all
PIDFILE=/tmp/chat-server/chat-server.pid
LOG=/tmp/chat-server/chat-server.log
mkdir -p /tmp/chat-server
running() { [ -f $PIDFILE ] && grep -q ChatServer.exe /proc/$(cat $PIDFILE)/cmdline 2>/dev/null; }
if [ "$1" = "stop" ]; then
  running && kill $(cat $PIDFILE)
  rm -f $PIDFILE; exit 0
fi
if running; then exit 0; fi
: > $LOG
nohup mono bin/ChatServer.exe tcp://127.0.0.1:61613 >> $LOG 2>&1 &
echo $! > $PIDFILE
for i in $(seq 1 100); do
  grep -q "chat server ready" $LOG && exit 0
  sleep 0.2
done
echo "chat server did not start; see $LOG" >&2
exit 1
