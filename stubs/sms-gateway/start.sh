#!/bin/bash
# Starts the SMS gateway stand-in (gateway.py) on 127.0.0.1:8095 unless it is already running.
# Messages it accepts are appended to $SMS_GATEWAY_RECORD (default /tmp/sms-gateway/sent.txt).
cd "$(dirname "$0")"
PORT=8095
if (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null; then exit 0; fi
mkdir -p /tmp/sms-gateway
nohup python3 gateway.py $PORT >/tmp/sms-gateway/gateway.log 2>&1 &
for i in $(seq 1 50); do
  (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null && exit 0
  sleep 0.1
done
echo "sms-gateway did not start" >&2; exit 1
