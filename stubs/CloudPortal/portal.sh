#!/usr/bin/env bash
# Stand-in for the cloud portal host that 003 (ralvaVexnet) reaches with /islocal: CloudPortal.exe
# under Mono serves the SOAP service on https://localhost:44381/ and the REST API on
# https://localhost:44333, answering from a data folder (layout in PortalStore.vb).
#
#   portal.sh start    builds CloudPortal.exe if missing, makes the localhost certificate, has this
#                      machine and Mono trust it, starts the portal (nothing happens when it runs)
#   portal.sh stop     stops it by its process id and withdraws the trust start gave
#   portal.sh restart  stop, then start
#   portal.sh status   exit code 0 when it runs
#
# CLOUDPORTAL_DIR (default /tmp/cloudportal) is the data folder; start fills it from sample-data/
# when it holds no customer. Its run/ subfolder keeps the pid file, the log (portal.log) and the
# certificate (cert.pem, key.pem; cert.cer and key.pvk, the forms Mono's HttpListener reads from
# run/xdg/.mono/httplistener/<port>.cer|.pvk, run/xdg being the portal's XDG_CONFIG_HOME).
# Trust: the certificate goes to /usr/local/share/ca-certificates/ and update-ca-certificates runs,
# whose ca-certificates-mono hook syncs Mono's store (cert-sync); so run as root.
# Debian packages: mono-devel ca-certificates ca-certificates-mono openssl curl.
set -u
HERE="$(cd "$(dirname "$0")" && pwd)"
DATA="${CLOUDPORTAL_DIR:-/tmp/cloudportal}"
RUN="$DATA/run"
EXE="$HERE/bin/Debug/net48/CloudPortal.exe"
TRUSTED=/usr/local/share/ca-certificates/cloudportal-localhost.crt
PORTS="44381 44333"

running() {
    [ -f "$RUN/portal.pid" ] || return 1
    local pid; pid=$(cat "$RUN/portal.pid" 2>/dev/null)
    [ -n "$pid" ] && [ -r "/proc/$pid/cmdline" ] && tr '\0' ' ' < "/proc/$pid/cmdline" | grep -q "CloudPortal.exe"
}

make_certificate() {
    [ -f "$RUN/cert.pem" ] && openssl x509 -checkend 86400 -noout -in "$RUN/cert.pem" >/dev/null 2>&1 && return 0
    openssl req -x509 -newkey rsa:2048 -nodes -days 30 -subj "/CN=localhost" \
        -addext "subjectAltName=DNS:localhost,IP:127.0.0.1" \
        -keyout "$RUN/key.pem" -out "$RUN/cert.pem" >/dev/null 2>&1 || return 1
    openssl rsa -in "$RUN/key.pem" -outform PVK -pvk-none -out "$RUN/key.pvk" >/dev/null 2>&1 || return 1
    openssl x509 -in "$RUN/cert.pem" -outform DER -out "$RUN/cert.cer" || return 1
}

start() {
    if running; then echo "cloud portal already runs (pid $(cat "$RUN/portal.pid"))"; return 0; fi
    if [ ! -f "$EXE" ]; then
        (cd "$HERE" && dotnet build -nologo -v q >/dev/null) || { echo "cannot build $HERE" >&2; return 1; }
    fi
    mkdir -p "$RUN/xdg/.mono/httplistener" "$DATA/customers"
    if [ -z "$(ls -A "$DATA/customers")" ]; then cp -r "$HERE/sample-data/customers/." "$DATA/customers/"; fi
    make_certificate || { echo "cannot make the certificate (openssl)" >&2; return 1; }
    for p in $PORTS; do
        cp "$RUN/cert.cer" "$RUN/xdg/.mono/httplistener/$p.cer"
        cp "$RUN/key.pvk" "$RUN/xdg/.mono/httplistener/$p.pvk"
    done
    if ! cmp -s "$RUN/cert.pem" "$TRUSTED"; then
        cp "$RUN/cert.pem" "$TRUSTED" && update-ca-certificates >/dev/null 2>&1 || { echo "cannot trust the certificate (run as root)" >&2; return 1; }
    fi
    XDG_CONFIG_HOME="$RUN/xdg" nohup mono "$EXE" --data "$DATA" >> "$RUN/portal.log" 2>&1 &
    echo $! > "$RUN/portal.pid"
    for _ in $(seq 1 30); do
        if curl -s -o /dev/null https://localhost:44333/servicestate; then
            echo "cloud portal runs (pid $(cat "$RUN/portal.pid")), data $DATA"
            return 0
        fi
        running || break
        sleep 0.5
    done
    echo "cloud portal did not come up, see $RUN/portal.log" >&2
    stop >/dev/null
    return 1
}

stop() {
    if running; then
        local pid; pid=$(cat "$RUN/portal.pid")
        kill "$pid"
        for _ in $(seq 1 20); do [ -d "/proc/$pid" ] || break; sleep 0.25; done
        [ -d "/proc/$pid" ] && kill -9 "$pid"
        echo "cloud portal stopped"
    fi
    rm -f "$RUN/portal.pid"
    if [ -f "$TRUSTED" ]; then rm -f "$TRUSTED" && update-ca-certificates >/dev/null 2>&1; fi
    return 0
}

case "${1:-}" in
    start) start ;;
    stop) stop ;;
    restart) stop; start ;;
    status) running ;;
    *) echo "usage: $0 start|stop|restart|status" >&2; exit 2 ;;
esac
