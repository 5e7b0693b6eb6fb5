#!/bin/bash
# Starts the shop stand-in (shop.py) on 127.0.0.1:8091, the address the setting CONNWEBOPP names
# (README), when nothing answers there yet. Its shop is run/negozio.json, a copy of negozio.json
# made on the first start; delete it to have the shop as it was.
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
RUN="$(cd "$HERE/../.." && pwd)/run"
(exec 3<>/dev/tcp/127.0.0.1/8091) 2>/dev/null && exit 0
mkdir -p "$RUN"
[ -f "$RUN/negozio.json" ] || cp "$HERE/negozio.json" "$RUN/negozio.json"
setsid python3 "$HERE/shop.py" 8091 "$RUN/negozio.json" >/dev/null 2>&1 < /dev/null &
for i in $(seq 1 50); do
  (exec 3<>/dev/tcp/127.0.0.1/8091) 2>/dev/null && exit 0
  sleep 0.1
done
echo "Shop stand-in did not start" >&2
exit 1
