#!/bin/sh
# Stand-in for the web browser that opens the addresses the programs hand to the desktop (027's
# company reports through xdg-open, which runs $BROWSER): no browser is installed here, so it
# records each address it is handed, one a line, in /tmp/trading-browser/urls.txt.
mkdir -p /tmp/trading-browser
for url in "$@"; do
    echo "$url" >> /tmp/trading-browser/urls.txt
done
