#!/usr/bin/env bash
# Prepares this machine for talneRio; sourced by test.sh and start.sh from the project's root.
# - Installs the Debian packages it needs (Mono, MariaDB, unixODBC with MariaDB's ODBC driver, Xvfb).
# - Registers MariaDB's ODBC driver, with the mend of stubs/odbc_catalog.c, under the name the
#   program asks for, "MySQL ODBC 3.51 Driver".
# - Starts two MariaDB servers, each only when it isn't already up:
#     the source, a stand-in for the clinic's MySQL server: 127.0.0.1:3306, user csuser;
#     the target MariaDB: 127.0.0.1:3106, user root, utf8mb4.
#   Both with an empty secure-file-priv, so both reach the program's export folder.
# - Loads data/sample.sql into the source when it has no cs2002 yet.
# - Starts Xvfb on :99 when no DISPLAY is set and none answers there.
set -e
ROOT=$(pwd)
DB=${TALNERIO_DB:-/var/tmp/talneRio}
SOURCE_SOCKET=$DB/source.sock
TARGET_SOCKET=$DB/target.sock
PACKAGES="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil
  mariadb-server mariadb-client unixodbc odbc-mariadb xvfb fonts-nanum gcc libc6-dev"
SUDO=; [ "$(id -u)" = 0 ] || SUDO=sudo
mkdir -p "$DB"

missing=$(for p in $PACKAGES; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  $SUDO apt-get update -q
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -q --no-install-recommends $missing
fi

# MariaDB's ODBC driver with the catalog mend of stubs/odbc_catalog.c, under the name the program asks for.
MAODBC=$(dpkg -L odbc-mariadb | grep '/libmaodbc\.so$')
gcc -shared -fPIC -O2 -o "$DB/libodbc_catalog.so" "$ROOT/stubs/odbc_catalog.c" \
  -Wl,--no-as-needed "$MAODBC" -Wl,-rpath,"$(dirname "$MAODBC")" -ldl
if ! odbcinst -q -d -n "MySQL ODBC 3.51 Driver" 2>/dev/null | grep -qx "Driver=$DB/libodbc_catalog.so"; then
  ini=$(mktemp)
  printf '[MySQL ODBC 3.51 Driver]\nDescription=MariaDB Connector/ODBC\nDriver=%s\n' "$DB/libodbc_catalog.so" > "$ini"
  $SUDO odbcinst -i -d -r -f "$ini"
  rm -f "$ini"
fi

up() { (exec 3<> "/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
start_server() { # name port socket
  local dir=$DB/$1 port=$2 socket=$3
  up "$port" && return 0
  mkdir -p "$dir"
  [ -d "$dir/data/mysql" ] || mariadb-install-db --no-defaults --datadir="$dir/data" --user="$(id -un)" > "$dir/install.log" 2>&1
  setsid mariadbd --no-defaults --datadir="$dir/data" --user="$(id -un)" --port="$port" --bind-address=127.0.0.1 \
    --socket="$socket" --pid-file="$dir/mariadbd.pid" --secure-file-priv= --skip-name-resolve \
    --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci < /dev/null > "$dir/server.log" 2>&1 &
  for _ in $(seq 60); do
    up "$port" && return 0
    sleep 1
  done
  echo "the $1 server did not start:"; cat "$dir/server.log"; return 1
}
start_server source 3306 "$SOURCE_SOCKET"
start_server target 3106 "$TARGET_SOCKET"

mariadb -S "$SOURCE_SOCKET" <<'SQL'
CREATE USER IF NOT EXISTS csuser@'%' IDENTIFIED BY 'YOUR_PASSWORD';
GRANT ALL ON *.* TO csuser@'%';
SQL
mariadb -S "$TARGET_SOCKET" <<'SQL'
CREATE USER IF NOT EXISTS root@'%' IDENTIFIED BY 'YOUR_PASSWORD';
GRANT ALL ON *.* TO root@'%' WITH GRANT OPTION;
SQL
if [ -z "$(mariadb -S "$SOURCE_SOCKET" -N -e "SHOW DATABASES LIKE 'cs2002'")" ]; then
  mariadb -S "$SOURCE_SOCKET" --default-character-set=utf8mb4 < "$ROOT/data/sample.sql"
fi

# A socket or lock left by an Xvfb that has ended is cleared first.
x_up() { python3 -c "import socket; socket.socket(socket.AF_UNIX).connect('/tmp/.X11-unix/X99')" 2>/dev/null; }
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  if ! x_up; then
    rm -f /tmp/.X99-lock /tmp/.X11-unix/X99 2>/dev/null || true
    setsid Xvfb :99 -screen 0 1280x1024x24 < /dev/null > "$DB/xvfb.log" 2>&1 &
    for _ in $(seq 30); do x_up && break; sleep 1; done
    x_up || { echo "Xvfb did not start:"; cat "$DB/xvfb.log"; false; }
  fi
fi

# Builds the GetPrivateProfileString stand-in beside the program in folder $1.
build_kernel32() { gcc -shared -fPIC -O2 -o "$1/libkernel32.so" "$ROOT/stubs/kernel32.c"; }
