#!/usr/bin/env bash
# Installs what H2276SAB needs and this machine lacks (Mono, Xvfb, PostgreSQL, CUPS with the
# CUPS-PDF printer, Japanese fonts; poppler-utils for the tests), starts PostgreSQL and CUPS, and creates the databases
# h2276sab (for the program) and h2276sab_test (for the tests) from src/DB/schema.sql and
# stubs/sample-data.sql. Safe to run again: an existing database keeps its data.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
as_root() { if [ "$(id -u)" = 0 ]; then "$@"; else sudo "$@"; fi; }

pkgs="mono-complete xvfb xauth xdotool postgresql cups cups-client cups-bsd printer-driver-cups-pdf fonts-noto-cjk poppler-utils"
missing=""
for p in $pkgs; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  as_root apt-get update -qq
  as_root env DEBIAN_FRONTEND=noninteractive apt-get install -y -qq --no-install-recommends $missing >/dev/null
fi

# PostgreSQL
ver=$(ls /etc/postgresql | sort -n | tail -1)
if ! pg_lsclusters -h | grep -q " online"; then
  # A socket lock left by a server that is not running (e.g. on a restored machine) names a PID
  # that may now belong to another process, and would stop the server from starting.
  as_root rm -f /var/run/postgresql/.s.PGSQL.*.lock
  as_root pg_ctlcluster "$ver" main start
fi
for i in $(seq 30); do pg_isready -q -h 127.0.0.1 && break; sleep 1; done
psql_pg() { as_root su postgres -c "psql -v ON_ERROR_STOP=1 -qtA $*"; }
[ "$(psql_pg "-c \"SELECT 1 FROM pg_roles WHERE rolname = 'h2276sab'\"")" = 1 ] ||
  psql_pg "-c \"CREATE ROLE h2276sab LOGIN PASSWORD 'h2276sab'\""
for db in h2276sab h2276sab_test; do
  if [ "$(psql_pg "-c \"SELECT 1 FROM pg_database WHERE datname = '$db'\"")" != 1 ]; then
    psql_pg "-c \"CREATE DATABASE $db OWNER h2276sab ENCODING 'UTF8' TEMPLATE template0\""
    cat "$root/src/DB/schema.sql" "$root/stubs/sample-data.sql" |
      PGOPTIONS="-c client_min_messages=warning" PGPASSWORD=h2276sab psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U h2276sab -d "$db" >/dev/null
  fi
done

# CUPS with the CUPS-PDF queue "PDF" as the default printer (prints land in ~/PDF)
pgrep -x cupsd >/dev/null || as_root cupsd
for i in $(seq 30); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done
lpstat -p PDF >/dev/null 2>&1 ||
  as_root lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
as_root lpadmin -d PDF

# Folders named in src/INI/初期設定.xml
mkdir -p /tmp/H2276SAB/CSV /tmp/H2276SAB/PDF /tmp/H2276SAB/LOG /tmp/H2276SAB/EXCEL
