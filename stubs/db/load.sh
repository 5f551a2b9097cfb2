#!/bin/bash
# Loader of the stand-in database (stand-in for the document system's SQL Server database, which
# can't be had here) into a running MariaDB: creates the programs' MariaDB user, then drops and
# loads the database anew from schema.sql and sample.sql, and points ae_paths at pages/ here.
# Idempotent. Needs MariaDB running and root over its socket (e.g. `mysqld_safe --user=mysql &`).
#   stubs/db/load.sh [database]      database name starting with axdocs; default axdocs
# The programs then connect as user axar, password axar-stand-in, e.g.
#   Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=axdocs;User ID=axar;Password=axar-stand-in
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
db=${1:-axdocs}
[[ "$db" =~ ^axdocs[A-Za-z0-9_]*$ ]] || { echo "load.sh: the database name must start with axdocs (letters, digits, _)" >&2; exit 2; }
for i in $(seq 1 30); do mariadb -e "SELECT 1" >/dev/null 2>&1 && break; sleep 1; done
mariadb <<SQL
CREATE USER IF NOT EXISTS 'axar'@'localhost' IDENTIFIED BY 'axar-stand-in';
CREATE USER IF NOT EXISTS 'axar'@'127.0.0.1' IDENTIFIED BY 'axar-stand-in';
GRANT ALL PRIVILEGES ON \`axdocs%\`.* TO 'axar'@'localhost';
GRANT ALL PRIVILEGES ON \`axdocs%\`.* TO 'axar'@'127.0.0.1';
DROP DATABASE IF EXISTS \`$db\`;
CREATE DATABASE \`$db\` CHARACTER SET utf8mb4;
SQL
mariadb "$db" < "$here/schema.sql"
mariadb "$db" < "$here/sample.sql"
mariadb "$db" -e "UPDATE ae_paths SET path = '$(printf '%s' "$here/pages" | sed "s/'/''/g")' WHERE pathid = 1"
echo "stand-in database '$db' loaded"
