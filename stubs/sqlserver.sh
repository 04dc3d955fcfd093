#!/bin/bash
# Stand-in for the SQL Server behind the WWS: PostgreSQL through unixODBC and odbc-postgresql.
# Installs them where missing, starts the server, creates the user and database that
# programm/DB/SQLAnmel*.TXT name, a function serverproperty(text) that answers the server's own
# version, and the DSN "WWS" in /etc/odbc.ini.
set -e
if ! command -v pg_ctlcluster >/dev/null || [ ! -f /usr/lib/x86_64-linux-gnu/odbc/psqlodbcw.so ] || ! command -v isql >/dev/null; then
  apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y postgresql odbc-postgresql unixodbc
fi
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
[ -d /etc/postgresql/$ver/main ] || pg_createcluster $ver main
pg_ctlcluster $ver main start 2>/dev/null || pg_ctlcluster $ver main status >/dev/null
user=$(head -1 "$(dirname "$0")/programm/DB/SQLAnmel.TXT" | tr -d '\r')
pass=$(head -1 "$(dirname "$0")/programm/DB/SQLAnmel1.TXT" | tr -d '\r')
su postgres -c psql <<SQL
DO \$\$BEGIN
  IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = '$user') THEN CREATE ROLE $user LOGIN PASSWORD '$pass'; END IF;
END\$\$;
SELECT 'CREATE DATABASE wws OWNER $user' WHERE NOT EXISTS (SELECT FROM pg_database WHERE datname = 'wws')\gexec
\c wws
CREATE OR REPLACE FUNCTION serverproperty(text) RETURNS text LANGUAGE sql AS \$f\$ SELECT current_setting('server_version') \$f\$;
SQL
cat > /etc/odbc.ini <<INI
[WWS]
Driver = PostgreSQL Unicode
Servername = 127.0.0.1
Port = 5432
Database = wws
INI
