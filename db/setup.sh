#!/bin/sh
# Local database for the GalraNo.Data client: PostgreSQL 15 on 127.0.0.1, reached through unixODBC
# and psqlODBC by the DSN the code names (Interface58UD2). Each run drops and re-creates the database; run as root.
set -e
DSN=Interface58UD2
DB=interface58ud2
DBUSER=testuser
DBPASS='<password>'
HERE=$(cd "$(dirname "$0")" && pwd)

need=""
command -v pg_ctlcluster >/dev/null 2>&1 || need="$need postgresql"
command -v odbcinst >/dev/null 2>&1 || need="$need unixodbc"
[ -e /usr/lib/x86_64-linux-gnu/odbc/psqlodbcw.so ] || ls /usr/lib/*/odbc/psqlodbcw.so >/dev/null 2>&1 || need="$need odbc-postgresql"
ls /usr/lib/*/odbc/libtdsodbc.so >/dev/null 2>&1 || need="$need tdsodbc"
if [ -n "$need" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need
fi

# Start the cluster (the first one pg_lsclusters lists).
set -- $(pg_lsclusters -h | head -1)
VER=$1; CLU=$2
if [ -z "$VER" ]; then
    VER=$(ls /usr/lib/postgresql | sort -n | tail -1); CLU=main
    pg_createcluster "$VER" "$CLU"
    set -- $(pg_lsclusters -h | head -1)
fi
PORT=$3
if ! pg_lsclusters -h | awk -v v="$VER" -v c="$CLU" '$1==v && $2==c {print $4}' | grep -q online; then
    pg_ctlcluster "$VER" "$CLU" start
fi

psql_su() { su postgres -c "psql -p $PORT -v ON_ERROR_STOP=1 -qAt $*"; }
psql_su "-c \"SELECT 1 FROM pg_roles WHERE rolname='$DBUSER'\"" | grep -q 1 || \
    psql_su "-c \"CREATE ROLE $DBUSER LOGIN PASSWORD '$DBPASS'\""
psql_su "-c \"ALTER ROLE $DBUSER LOGIN PASSWORD '$DBPASS'\""
# Every run starts from a new database, as a new machine would: the old one (and its sessions) goes first.
psql_su "-c \"SELECT pg_terminate_backend(pid) FROM pg_stat_activity WHERE datname='$DB' AND pid <> pg_backend_pid()\"" >/dev/null
psql_su "-c \"DROP DATABASE IF EXISTS $DB\""
psql_su "-c \"CREATE DATABASE $DB OWNER $DBUSER\""

# What only the server's owner may make in the database: SQL Server converts a string assigned to a
# uniqueidentifier column (the reports' work tables take ids that other tables keep as text), and a ccyymmdd date
# assigned to a datetime column (work tables whose dates are datetime), as these casts do.
su postgres -c "psql -p $PORT -d $DB -v ON_ERROR_STOP=1 -q" <<SQL
CREATE EXTENSION IF NOT EXISTS citext;
CREATE CAST (varchar AS uuid) WITH INOUT AS ASSIGNMENT;
CREATE CAST (text AS uuid) WITH INOUT AS ASSIGNMENT;
CREATE CAST (citext AS uuid) WITH INOUT AS ASSIGNMENT;
CREATE CAST (varchar AS timestamp) WITH INOUT AS ASSIGNMENT;
CREATE CAST (text AS timestamp) WITH INOUT AS ASSIGNMENT;
SQL

# The DSN (system-wide): driver from /etc/odbcinst.ini.
tmp=$(mktemp)
cat > "$tmp" <<INI
[$DSN]
Description=GalraNo local database
Driver=PostgreSQL Unicode
Servername=127.0.0.1
Port=$PORT
Database=$DB
UseServerSidePrepare=1
INI
odbcinst -i -s -l -r < "$tmp" >/dev/null
rm -f "$tmp"

# The EPM database (170 speaks SqlClient): DSN NGProd on FreeTDS's driver, at the SQL Server stand-in
# (stubs/SqlServer on 127.0.0.1:1433, which runs what it is sent on this database). GalraNo.Data opens a DSN
# whose driver is a SQL Server one through SqlClient at its server, port and database.
odbcinst -q -d -n FreeTDS >/dev/null 2>&1 || printf '[FreeTDS]\nDescription=TDS driver (Sybase/MS SQL)\nDriver=libtdsodbc.so\n' | odbcinst -i -d -r >/dev/null
tmp=$(mktemp)
cat > "$tmp" <<INI
[NGProd]
Description=GalraNo EPM database (SQL Server stand-in)
Driver=FreeTDS
Server=127.0.0.1
Port=1433
Database=$DB
TDS_Version=7.4
INI
odbcinst -i -s -l -r < "$tmp" >/dev/null
rm -f "$tmp"

# The EPM INI file that 170 reads from the Windows directory (the WINDIR setting of the EPM start command):
# [Data Sources] Source1 names the DSN, whose section holds the login; [ENVIRONMENT] LocalDirectory is the
# workstation's folder (error logs).
WINDOWS_DIR=/var/lib/galrano/windows
mkdir -p "$WINDOWS_DIR"
# Written anew on every run (the session writes to it), with the workstation's folder emptied of earlier logs.
rm -f "$WINDOWS_DIR"/*.log "$WINDOWS_DIR"/*.LOG
cat > "$WINDOWS_DIR/NGConfig.INI" <<INI
[Data Sources]
Source1=NGProd
[NGProd]
UID=$DBUSER
PWD=$DBPASS
[ENVIRONMENT]
LocalDirectory=$WINDOWS_DIR\\
INI
# 110's significant-event log names the file in lower case, 009's EPM alerts as NGConfig.ini.
ln -sf NGConfig.INI "$WINDOWS_DIR/ngconfig.ini"
ln -sf NGConfig.INI "$WINDOWS_DIR/NGConfig.ini"

# The EPM's temp folder: 170 upper-cases its image cache path whole (as Windows paths have no case), so the
# temp folder that the EPM start names (TMPDIR) is one whose name is upper case.
mkdir -p /GALRANO/TEMP && chmod 1777 /GALRANO/TEMP

# Schema files, in name order, as the database owner.
for f in "$HERE"/*.sql; do
    [ -e "$f" ] || continue
    PGOPTIONS="-c client_min_messages=warning" PGPASSWORD="$DBPASS" psql -h 127.0.0.1 -p "$PORT" -U "$DBUSER" -d "$DB" -v ON_ERROR_STOP=1 -q -f "$f"
done
echo "db/setup.sh: DSN $DSN -> postgresql://127.0.0.1:$PORT/$DB as $DBUSER"
