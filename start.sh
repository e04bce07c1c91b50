#!/bin/bash
# Starts ShopConnectOXID on this machine: installs what it needs (Debian packages), starts the
# services it talks to on 127.0.0.1, builds the program when needed and runs it under Mono.
#   ./start.sh [program arguments]   e.g. ./start.sh /noAuto
#   ./start.sh --services            only install and start the services (used by .ci/run)
# Services (all on this machine):
#   Firebird 3   localhost:3050   settings database, SYSDBA / masterkey
#   MariaDB      127.0.0.1:3306   shop database oxid, user oxid / oxid
#   FTP          127.0.0.1:2121   shop root, user shop / shop
#   HTTP (PHP)   127.0.0.1:8088   shop root
#   SSH          127.0.0.1:2222   user shopssh / shopssh (optional MySQL tunnel)
set -e
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
EXE="$ROOT/bin/ShopConnectOXID/ShopConnectOXID.exe"
# The program's data folder (CommonAppDataFolder): the splash screen takes the part of the exe's
# folder after the last "\"; a Linux path has none, so under Mono it is the exe's folder itself.
APPDATA="${SCO_APPDATA:-$(dirname "$EXE")}"
export MONO_IOMAP=all
export LANG=de_DE.UTF-8
# The büro+ stand-in's data file (stubs/BpNT); the sample is copied there when it is missing.
export BPNT_DATAFILE="${BPNT_DATAFILE:-$APPDATA/BpNT/BpNT.xml}"

PACKAGES="mono-complete xvfb xauth locales"
install_packages() {
    local p missing=""
    for p in $PACKAGES; do
        dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
    done
    if [ -n "$missing" ]; then
        echo "installing:$missing"
        apt-get -o DPkg::Lock::Timeout=600 update -qq
        DEBIAN_FRONTEND=noninteractive apt-get -o DPkg::Lock::Timeout=600 install -y -qq $missing >/dev/null
    fi
    # LANG=de_DE.UTF-8 needs that locale: without it Mono's default encoding is ASCII, and every
    # "ä" or "¶" (a formula's line break) written to the settings database (charset NONE) is "?".
    if ! locale -a 2>/dev/null | grep -qix 'de_DE\.utf-\?8'; then
        localedef -i de_DE -f UTF-8 de_DE.UTF-8
    fi
}

# The büro+ stand-in: its data file and the installation's registry entry that the splash
# screen reads (Mono keeps the registry in files).
setup_bpnt() {
    local reg=/etc/mono/registry/LocalMachine/software/bpnt
    if [ ! -f "$BPNT_DATAFILE" ]; then
        mkdir -p "$(dirname "$BPNT_DATAFILE")"
        cp "$ROOT/stubs/BpNT/sample/BpNT.xml" "$BPNT_DATAFILE"
    fi
    if [ ! -f "$reg/values.xml" ]; then
        mkdir -p "$reg"
        cat > "$reg/values.xml" <<'XML'
<values>
<value name="Produkt" type="string">büro+</value>
<value name="Version" type="string">NEXT</value>
<value name="Build" type="string">7120</value>
<value name="Firmenname" type="string">Muster Haushaltswaren GmbH</value>
<value name="Postleitzahl" type="string">12345</value>
</values>
XML
    fi
}

# ---------------------------------------------------------------- Firebird
# Firebird settings database of ShopConnectOXID (to be merged into start.sh).
#   start_firebird <CommonAppDataFolder>
# Idempotent, as root on Debian 12: installs firebird3.0-server if missing, starts the server
# (fbguard, as the package's init script does; there is no systemd here) on localhost:3050, sets
# SYSDBA's password to masterkey (the program's default login), creates the database
# file from src/Datenbank/ShopConnectOXID.sql when it is missing, and writes
# <CommonAppDataFolder>/Datenbank/ShopConnectOXID.INI ([Database] FBServer, DATABASEALIAS).
# The schema script is $FB_SCHEMA, by default $ROOT/src/Datenbank/ShopConnectOXID.sql.
FB_VER=3.0
FB_DB_FILE=/var/lib/firebird/$FB_VER/data/shopconnectoxid.fdb
FB_SYSDBA_PASSWORD=masterkey

fb_port_open() {
    (echo > /dev/tcp/127.0.0.1/3050) >/dev/null 2>&1
}

# True if SYSDBA can log in to the server with this password (service manager, needs no database).
fb_password_ok() {
    [ -n "$1" ] && fbsvcmgr localhost/3050:service_mgr user SYSDBA password "$1" info_server_version >/dev/null 2>&1
}

start_firebird() {
    local appdata="$1"
    local schema="${FB_SCHEMA:-$ROOT/src/Datenbank/ShopConnectOXID.sql}"
    local run="/var/run/firebird$FB_VER"
    local pwfile="/etc/firebird/$FB_VER/SYSDBA.password"
    if [ -z "$appdata" ]; then
        echo "start_firebird: CommonAppDataFolder is missing" >&2
        return 1
    fi

    # 1. package (the SYSDBA password question is answered in advance)
    if ! dpkg -s firebird3.0-server >/dev/null 2>&1 || ! command -v isql-fb >/dev/null || ! command -v fbsvcmgr >/dev/null; then
        echo "installing: firebird3.0-server"
        echo "firebird3.0-server shared/firebird/sysdba_password/first_install password $FB_SYSDBA_PASSWORD" | debconf-set-selections
        apt-get update -qq
        DEBIAN_FRONTEND=noninteractive apt-get install -y -qq firebird3.0-server firebird3.0-utils >/dev/null || return 1
    fi

    # 2. server: the guardian fbguard starts and watches /usr/sbin/firebird
    if ! fb_port_open; then
        if ! pidof /usr/sbin/fbguard >/dev/null; then
            echo "starting Firebird $FB_VER server"
            mkdir -p "$run" && chown firebird:firebird "$run" && chmod 0770 "$run"
            rm -f "$run/firebird.pid"
            start-stop-daemon --start --quiet --chuid firebird --pidfile "$run/firebird.pid" \
                --exec /usr/sbin/fbguard -- -daemon -forever -pidfile "$run/firebird.pid" || return 1
        fi
        local i
        for i in $(seq 1 60); do
            fb_port_open && break
            sleep 0.5
        done
        if ! fb_port_open; then
            echo "start_firebird: the Firebird server does not answer on localhost:3050" >&2
            return 1
        fi
    fi

    # 3. SYSDBA password: masterkey, else change it from the one the package stored
    if ! fb_password_ok "$FB_SYSDBA_PASSWORD"; then
        local old=""
        [ -r "$pwfile" ] && old="$( . "$pwfile" >/dev/null 2>&1; echo "${ISC_PASSWORD:-}" )"
        if ! fb_password_ok "$old"; then
            echo "start_firebird: cannot log in as SYSDBA (neither $FB_SYSDBA_PASSWORD nor the password in $pwfile)" >&2
            return 1
        fi
        echo "setting the Firebird SYSDBA password"
        fbsvcmgr localhost/3050:service_mgr user SYSDBA password "$old" \
            action_modify_user sec_username SYSDBA sec_password "$FB_SYSDBA_PASSWORD" >/dev/null || return 1
        if [ -f "$pwfile" ]; then
            sed -i "s/^ *ISC_PASSWORD=.*/ISC_PASSWORD=\"$FB_SYSDBA_PASSWORD\"/" "$pwfile"
        fi
    fi

    # 4. database from the schema script (through the server, so the file belongs to firebird)
    if [ ! -f "$FB_DB_FILE" ]; then
        if [ ! -r "$schema" ]; then
            echo "start_firebird: schema script $schema not found" >&2
            return 1
        fi
        echo "creating the settings database $FB_DB_FILE"
        echo "CREATE DATABASE 'localhost/3050:$FB_DB_FILE' USER 'SYSDBA' PASSWORD '$FB_SYSDBA_PASSWORD' PAGE_SIZE 16384 DEFAULT CHARACTER SET NONE;" \
            | isql-fb -q -bail >/dev/null || return 1
        if ! isql-fb -q -bail -user SYSDBA -password "$FB_SYSDBA_PASSWORD" -i "$schema" "localhost/3050:$FB_DB_FILE" >/dev/null; then
            echo "start_firebird: the schema script failed; the database is removed again" >&2
            echo "DROP DATABASE;" | isql-fb -q -user SYSDBA -password "$FB_SYSDBA_PASSWORD" "localhost/3050:$FB_DB_FILE" >/dev/null 2>&1
            return 1
        fi
    fi

    # 5. the program's INI file: server mode on this machine
    local ini="$appdata/Datenbank/ShopConnectOXID.INI"
    local content
    content="$(printf '[Database]\nFBServer=localhost\nDATABASEALIAS=%s\n' "$FB_DB_FILE")"
    if [ ! -f "$ini" ] || [ "$(cat "$ini")" != "$content" ]; then
        mkdir -p "$appdata/Datenbank" || return 1
        printf '%s\n' "$content" > "$ini" || return 1
        echo "written: $ini"
    fi
    return 0
}

# ---------------------------------------------------------------- shop
# Shop side of ShopConnectOXID on this machine (Debian 12, root, no systemd): the OXID shop
# database (MariaDB), the shop's FTP server, its web server (PHP) and an SSH server for the
# optional tunnel. All listen on 127.0.0.1 only; each is started in the background only when its
# port is not yet open, so calling the functions again does nothing.
#   MariaDB  127.0.0.1:3306  database oxid, user oxid / oxid
#   FTP      127.0.0.1:2121  user shop / shop, root = $SHOP_ROOT (pyftpdlib)
#   HTTP     127.0.0.1:8088  document root = $SHOP_ROOT (php -S)
#   SSH      127.0.0.1:2222  user shopssh / shopssh, password login, TCP forwarding
SHOP_HOME=/var/lib/shopconnectoxid
SHOP_ROOT=$SHOP_HOME/shop
SHOP_LOG=$SHOP_HOME/log

# True when something listens on 127.0.0.1:$1.
shop_port_offen() {
    (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null
}

# Waits up to $2 seconds (default 30) for 127.0.0.1:$1.
shop_port_warten() {
    local i
    for ((i = 0; i < ${2:-30} * 4; i++)); do
        shop_port_offen "$1" && return 0
        sleep 0.25
    done
    echo "nothing listens on 127.0.0.1:$1 (see $SHOP_LOG)" >&2
    return 1
}

# Installs the Debian packages given that are missing.
shop_pakete() {
    local p missing=""
    for p in "$@"; do
        dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
    done
    [ -z "$missing" ] && return 0
    echo "installing:$missing"
    apt-get -o DPkg::Lock::Timeout=600 update -qq &&
        DEBIAN_FRONTEND=noninteractive apt-get -o DPkg::Lock::Timeout=600 install -y -qq \
            --no-install-recommends $missing >/dev/null
}

# MariaDB with the shop database. $1 = repo root (holds stubs/oxid/*.sql).
start_mariadb() {
    local root="${1:?repo root}"
    shop_pakete mariadb-server mariadb-client || return 1
    mkdir -p "$SHOP_LOG"
    # Table names compare without regard to case, as on the MySQL servers the program is used
    # against; a server started without that option is started anew.
    if shop_port_offen 3306 && [ "$(mariadb -uroot -N -e 'SELECT @@lower_case_table_names')" = "0" ]; then
        mariadb-admin -uroot shutdown || return 1
    fi
    if ! shop_port_offen 3306; then
        mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
        if [ ! -d /var/lib/mysql/mysql ]; then
            mariadb-install-db --user=mysql --datadir=/var/lib/mysql --lower-case-table-names=1 >"$SHOP_LOG/mariadb-install.log" 2>&1 || return 1
        fi
        # sql_mode '' as on shop hosts that run OXID (OXID does not run in strict mode).
        setsid /usr/sbin/mariadbd --user=mysql --bind-address=127.0.0.1 --port=3306 \
            --socket=/run/mysqld/mysqld.sock --sql-mode='' --lower-case-table-names=1 \
            >>"$SHOP_LOG/mariadb.log" 2>&1 </dev/null &
        shop_port_warten 3306 60 || return 1
    fi
    # root logs in through the socket (unix_socket authentication).
    mariadb -uroot <<'SQL' || return 1
CREATE DATABASE IF NOT EXISTS oxid CHARACTER SET utf8 COLLATE utf8_general_ci;
CREATE USER IF NOT EXISTS 'oxid'@'localhost' IDENTIFIED BY 'oxid';
CREATE USER IF NOT EXISTS 'oxid'@'127.0.0.1' IDENTIFIED BY 'oxid';
GRANT ALL PRIVILEGES ON oxid.* TO 'oxid'@'localhost';
GRANT ALL PRIVILEGES ON oxid.* TO 'oxid'@'127.0.0.1';
FLUSH PRIVILEGES;
SQL
    # A new (empty) database gets the shop's tables and rows.
    if [ "$(mariadb -uroot -N -e "SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA='oxid' AND TABLE_NAME='oxshops'")" = "0" ]; then
        echo "loading the shop database from $root/stubs/oxid"
        mariadb -uroot oxid <"$root/stubs/oxid/oxid_schema.sql" || return 1
        mariadb -uroot oxid <"$root/stubs/oxid/oxid_data.sql" || return 1
    fi
}

# FTP, HTTP and SSH server of the shop.
start_shopservers() {
    local d
    shop_pakete python3-pyftpdlib php-cli openssh-server || return 1
    mkdir -p "$SHOP_LOG" "$SHOP_ROOT/tmp" "$SHOP_ROOT/out/media"
    # Picture folders the program uploads to (master) and clears (generated).
    for d in master generated; do
        mkdir -p "$SHOP_ROOT"/out/pictures/$d/product/{1,2,3,4,5,6,7,8,9,10,11,12,icon,thumb} \
            "$SHOP_ROOT"/out/pictures/$d/category/{icon,thumb,promo_icon} \
            "$SHOP_ROOT"/out/pictures/$d/manufacturer/icon
    done

    if ! shop_port_offen 2121; then
        # /usr/bin/python3: the python3 first on PATH may be one without pyftpdlib.
        setsid /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -w -u shop -P shop \
            -d "$SHOP_ROOT" >>"$SHOP_LOG/ftp.log" 2>&1 </dev/null &
        shop_port_warten 2121 || return 1
    fi

    if ! shop_port_offen 8088; then
        setsid php -S 127.0.0.1:8088 -t "$SHOP_ROOT" >>"$SHOP_LOG/http.log" 2>&1 </dev/null &
        shop_port_warten 8088 || return 1
    fi

    if ! shop_port_offen 2222; then
        local s=$SHOP_HOME/sshd
        mkdir -p "$s" /run/sshd
        chmod 755 /run/sshd
        for d in ed25519 ecdsa rsa; do
            [ -f "$s/host_$d" ] || ssh-keygen -q -t $d -N '' -f "$s/host_$d" || return 1
        done
        id shopssh >/dev/null 2>&1 || useradd -m -s /bin/bash shopssh || return 1
        echo 'shopssh:shopssh' | chpasswd || return 1
        cat >"$s/sshd_config" <<EOF
Port 2222
ListenAddress 127.0.0.1
HostKey $s/host_ed25519
HostKey $s/host_ecdsa
HostKey $s/host_rsa
PidFile $s/sshd.pid
UsePAM no
PasswordAuthentication yes
KbdInteractiveAuthentication no
PermitRootLogin no
AllowUsers shopssh
AllowTcpForwarding yes
X11Forwarding no
EOF
        /usr/sbin/sshd -f "$s/sshd_config" -E "$SHOP_LOG/sshd.log" || return 1
        shop_port_warten 2222 || return 1
    fi
}

start_services() {
    start_firebird "$APPDATA"
    start_mariadb "$ROOT"
    start_shopservers
    setup_bpnt
}

build() {
    if [ ! -f "$EXE" ] || [ -n "$(find "$ROOT/src" "$ROOT/stubs" -newer "$EXE" -type f -not -path '*/obj/*' -not -path '*/bin/*' 2>/dev/null | head -1)" ]; then
        (cd "$ROOT" && dotnet build src/ShopConnectOXID.vbproj -nologo -v:q)
    fi
}

install_packages
start_services
[ "$1" = "--services" ] && exit 0
build
if [ -z "$DISPLAY" ]; then
    exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$EXE" "$@"
fi
exec mono "$EXE" "$@"
