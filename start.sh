#!/bin/bash
# Starts ShopConnectOXID on this machine: installs what it needs (Debian packages), starts the
# services it talks to on 127.0.0.1, builds the program when needed and runs it under Mono.
#   ./start.sh [program arguments]   e.g. ./start.sh /noAuto
#   ./start.sh --services            only install and start the services (used by .ci/run)
set -e
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
EXE="$ROOT/bin/ShopConnectOXID/ShopConnectOXID.exe"
export MONO_IOMAP=all

PACKAGES="mono-complete xvfb xauth"
install_packages() {
    local missing=""
    for p in $PACKAGES; do
        dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
    done
    if [ -n "$missing" ]; then
        echo "installing:$missing"
        apt-get update -qq
        DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
    fi
}

start_services() {
    :
}

build() {
    if [ ! -f "$EXE" ] || [ -n "$(find "$ROOT/src" "$ROOT/stubs" -newer "$EXE" -type f 2>/dev/null | head -1)" ]; then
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
