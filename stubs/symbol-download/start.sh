#!/bin/bash
# Symbol download centre stand-in: serves symbol_list_<exchange>_1.rar (each the archive of the
# symbols/symbol_list_<exchange>_1.csv beside this script; also under Symbols/) over HTTP on 127.0.0.1:${SYMBOL_PORT:-80}.
# Port 80 because the trading screens (027 SymbolsDownload.IsConnectionAvailable) probe the
# download host on the default port. Does nothing if the port already answers.
D=$(cd "$(dirname "$0")" && pwd); PORT=${SYMBOL_PORT:-80}; OUT=${SYMBOL_DIR:-/tmp/symbol-download}
curl -s -o /dev/null "http://127.0.0.1:$PORT/" && exit 0
mkdir -p "$OUT/Downloads"
python3 - "$D/symbols" "$OUT/Downloads" <<'PY'
import os, sys, zipfile
src, dst = sys.argv[1], sys.argv[2]
for f in os.listdir(src):
    if f.endswith('.csv'):
        for d in (dst, os.path.join(dst, 'Symbols')):  # 027 reads Downloads/, 021 Downloads/Symbols/
            os.makedirs(d, exist_ok=True)
            with zipfile.ZipFile(os.path.join(d, f[:-4] + '.rar'), 'w', zipfile.ZIP_DEFLATED) as z:
                z.write(os.path.join(src, f), f)
PY
nohup python3 -m http.server "$PORT" --bind 127.0.0.1 --directory "$OUT" >/tmp/symbol-download.log 2>&1 &
for i in $(seq 1 20); do curl -s -o /dev/null "http://127.0.0.1:$PORT/" && exit 0; sleep 0.3; done
echo "symbol download stand-in did not start; see /tmp/symbol-download.log" >&2
exit 1
