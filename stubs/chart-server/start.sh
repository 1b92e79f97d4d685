#!/bin/sh
# Starts the chart data stand-in on 127.0.0.1:${CHART_PORT:-8096} unless it already answers.
# Needs bin/ChartServer.exe (built with the solution). Usage: stubs/chart-server/start.sh [prices] [actions]
D=$(cd "$(dirname "$0")" && pwd); ROOT=$(cd "$D/../.." && pwd); PORT=${CHART_PORT:-8096}
curl -s -o /dev/null "http://127.0.0.1:$PORT/times" && exit 0
nohup mono "$ROOT/bin/ChartServer.exe" --port "$PORT" --prices "${1:-$D/prices.csv}" --actions "${2:-$D/actions.txt}" >/tmp/chart-server.log 2>&1 &
for i in 1 2 3 4 5 6 7 8 9 10; do curl -s -o /dev/null "http://127.0.0.1:$PORT/times" && exit 0; sleep 0.5; done
echo "chart server did not start" >&2; exit 1
