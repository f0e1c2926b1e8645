#!/usr/bin/env bash
# Stand-in for the results database: installs MariaDB and its ODBC driver where they are missing,
# starts the server, loads schema.sql afresh and registers the LorraTix DSN with unixODBC.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
if ! command -v mariadbd >/dev/null || ! odbcinst -q -d -n "MariaDB Unicode" >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mariadb-server odbc-mariadb unixodbc >/dev/null
fi
service mariadb status >/dev/null 2>&1 || service mariadb start >/dev/null
mariadb < "$here/schema.sql"
odbcinst -i -s -l -f "$here/odbc.ini" >/dev/null
