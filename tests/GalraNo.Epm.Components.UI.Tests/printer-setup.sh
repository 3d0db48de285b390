#!/bin/sh
# Local printer for the print preview tests: Mono's printing asks CUPS for the installed printers and the
# page settings, and a page can't be laid out without one. A CUPS server of its own on 127.0.0.1:6310 (state
# under /var/tmp/epm-cups) with one queue, "EPM", that prints to /dev/null; only a process that names this
# server (CUPS_SERVER=127.0.0.1:6310, as the tests do) sees it. Idempotent; run as root.
set -e
command -v cupsd >/dev/null 2>&1 || [ -x /usr/sbin/cupsd ] || {
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq --no-install-recommends cups-daemon cups-client
}
D=/var/tmp/epm-cups
mkdir -p $D/root $D/state $D/cache $D/spool $D/log
cat > $D/root/cupsd.conf <<CONF
Listen 127.0.0.1:6310
LogLevel warn
WebInterface No
<Location />
  Order allow,deny
  Allow localhost
</Location>
<Location /admin>
  Order allow,deny
  Allow localhost
</Location>
<Policy default>
  <Limit All>
    Order deny,allow
  </Limit>
</Policy>
CONF
cat > $D/root/cups-files.conf <<CONF
ServerRoot $D/root
StateDir $D/state
CacheDir $D/cache
RequestRoot $D/spool
TempDir $D/spool
AccessLog $D/log/access_log
ErrorLog $D/log/error_log
PageLog $D/log/page_log
FileDevice Yes
User nobody
Group nogroup
SystemGroup root
CONF
chmod -R a+rwX $D
pgrep -f "cupsd -[cC] $D/root/cupsd.conf" >/dev/null 2>&1 || /usr/sbin/cupsd -c $D/root/cupsd.conf -s $D/root/cups-files.conf
for i in 1 2 3 4 5 6 7 8 9 10; do CUPS_SERVER=127.0.0.1:6310 lpstat -r >/dev/null 2>&1 && break; sleep 1; done
# EPM for the print tests; Labels, Billing and FrontDesk for the printer preference tests (VB8), which choose among them.
for q in EPM Labels Billing FrontDesk; do CUPS_SERVER=127.0.0.1:6310 lpadmin -p $q -v file:/dev/null -E; done
echo "printer-setup.sh: CUPS on 127.0.0.1:6310 with the queues EPM, Labels, Billing, FrontDesk"
