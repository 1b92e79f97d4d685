#!/bin/bash
# Starts the market-data feed stand-in (FeedServer.exe, built into bin/) on 127.0.0.1 unless it is
# already running: TCP 6000, HTTP 8003, updates also sent as UDP datagrams to 127.0.0.1:6001.
cd "$(dirname "$0")/../.."
export MONO_IOMAP=all
if (exec 3<>/dev/tcp/127.0.0.1/6000) 2>/dev/null; then exit 0; fi
mkdir -p bin/log
nohup mono bin/FeedServer.exe --port 6000 --http-port 8003 --udp-port 6001 \
  --def bin/Config/FIELDS.DEF --updates stubs/feed-server/updates.txt >> bin/log/feed-server.log 2>&1 &
for i in $(seq 1 50); do
  (exec 3<>/dev/tcp/127.0.0.1/6000) 2>/dev/null && exit 0
  sleep 0.2
done
echo "feed server did not start; see bin/log/feed-server.log" >&2
exit 1
