#!/bin/bash
# Starts the SMS gateway stand-in (gateway.py) on 127.0.0.1:8090, the address of appSettings
# SmsGateway, when nothing answers there yet; the messages it gets go to run/sms.log.
HERE="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
RUN="$(cd "$HERE/../.." && pwd)/run"
(exec 3<>/dev/tcp/127.0.0.1/8090) 2>/dev/null && exit 0
mkdir -p "$RUN"
setsid python3 "$HERE/gateway.py" 8090 "$RUN/sms.log" >/dev/null 2>&1 < /dev/null &
for i in $(seq 1 50); do
  (exec 3<>/dev/tcp/127.0.0.1/8090) 2>/dev/null && exit 0
  sleep 0.1
done
echo "SMS gateway stand-in did not start" >&2
exit 1
