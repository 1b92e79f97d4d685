#!/bin/bash
# Starts the services that the tests and the programs need, each only if it is not running yet.
# Run after the build: some stand-ins run from bin/.
cd "$(dirname "$0")/.."
set -e
bash db/setup.sh
bash stubs/activemq/start.sh
bash stubs/oms-server/start.sh
bash stubs/symbol-download/start.sh
mkdir -p bin/log
bash stubs/Excel/register.sh
bash stubs/sms-gateway/start.sh
bash stubs/chart-server/start.sh
bash stubs/feed-server/start.sh
bash stubs/chat-server/start.sh
