#!/usr/bin/env bash
# The mail server every e-mail job of the program sends to (through the accounts entered in
# FrmAccount, port 2525 from the program's config): Debian's python3-aiosmtpd on 127.0.0.1:2525,
# storing each message it receives in the maildir run/maildir. Started when the port does not answer.
set -e
run="$(cd "$(dirname "$0")" && pwd)/run"
port_open() { (exec 3<>/dev/tcp/127.0.0.1/2525) 2>/dev/null; }
if ! port_open; then
  mkdir -p "$run"
  setsid /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$run/maildir" >>"$run/mailserver.log" 2>&1 < /dev/null &
  for i in $(seq 1 30); do port_open && break; sleep 0.5; done
  port_open || { echo "mail server did not start; see $run/mailserver.log"; exit 1; }
fi
echo "mail server on 127.0.0.1:2525 (maildir $run/maildir)"
