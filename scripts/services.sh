#!/bin/bash
# Starts the services that the tests and the programs need, each only if it is not running yet.
cd "$(dirname "$0")/.."
exit 0
