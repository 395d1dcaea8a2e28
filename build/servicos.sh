#!/bin/bash
# Starts the local services the program talks to (idempotent): MariaDB on 127.0.0.1:3306 with the ralvatra schema,
# and the stand-ins for the outside servers (stubs/iniciar.sh).
set -e
cd "$(dirname "$0")/.."

# --- MariaDB: own server in /tmp/sollavia-mariadb, non-strict sql_mode, logins the code names ---
if ! dpkg -s mariadb-server mariadb-client >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mariadb-server mariadb-client >/dev/null
  service mariadb stop >/dev/null 2>&1 || true
fi
dir=/tmp/sollavia-mariadb
sock=$dir/mariadb.sock
sql() { mariadb --no-defaults -S "$sock" "$@"; }
if ! mariadb-admin --no-defaults -S "$sock" ping >/dev/null 2>&1; then
  [ -d "$dir/data/mysql" ] || mariadb-install-db --no-defaults --user="$(id -un)" --datadir="$dir/data" --skip-test-db >/dev/null
  setsid mariadbd --no-defaults --user="$(id -un)" --datadir="$dir/data" --socket="$sock" --pid-file="$dir/mariadb.pid" \
    --log-error="$dir/erro.log" --port=3306 --bind-address=127.0.0.1 --sql-mode=NO_ENGINE_SUBSTITUTION \
    --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci </dev/null >/dev/null 2>&1 &
  for i in $(seq 60); do mariadb-admin --no-defaults -S "$sock" ping >/dev/null 2>&1 && break; sleep 0.5; done
  mariadb-admin --no-defaults -S "$sock" ping >/dev/null || { tail -n 20 "$dir/erro.log"; exit 1; }
fi
sql < SollaVia.DAL/sql/ralvatra.sql
# ralvatra has two passwords in the code (DB_PASSWORD_PLACEHOLDER, SENHA_BANCO); sollavia is the profile's usuario_db.
for h in localhost 127.0.0.1; do
  sql -e "CREATE USER IF NOT EXISTS 'ralvatra'@'$h' IDENTIFIED VIA mysql_native_password USING PASSWORD('DB_PASSWORD_PLACEHOLDER')
      OR mysql_native_password USING PASSWORD('SENHA_BANCO');
    CREATE USER IF NOT EXISTS 'app_user'@'$h' IDENTIFIED BY 'DB_PASSWORD_PLACEHOLDER';
    CREATE USER IF NOT EXISTS '<db_user>'@'$h' IDENTIFIED BY '<db_password>';
    CREATE USER IF NOT EXISTS 'sollavia'@'$h' IDENTIFIED BY 'sollavia';
    GRANT ALL ON ralvatra.* TO 'ralvatra'@'$h', 'app_user'@'$h', '<db_user>'@'$h', 'sollavia'@'$h';"
done
echo "MariaDB: 127.0.0.1:3306, banco ralvatra, login do perfil sollavia/sollavia"

# --- stand-ins: SEFAZ + translator + IP echo on :8780, SMTP on :2525, test certificate ---
bash stubs/iniciar.sh
