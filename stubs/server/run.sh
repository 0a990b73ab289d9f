#!/bin/bash
# Starts or stops server.py, the stand-in for the vendor's web server, for a run (as root):
#   run.sh start [--latest-build 99.01.01] [--user-message TEXT]   run.sh stop
# start: makes a certificate for the vendor host names, trusts it for Mono (cert-sync --user),
# maps the host names and google.com (the program's DNS check) to 127.0.0.1 in /etc/hosts
# (marked lines), starts the server on 127.0.0.1:443. stop: undoes all of that.
# Logs and stored uploads: $VALRODEX_SERVER_DIR (default /tmp/valrodex-server); they stay after stop.
set -u
HERE=$(cd "$(dirname "$0")" && pwd)
DIR=${VALRODEX_SERVER_DIR:-/tmp/valrodex-server}
HOSTS="www.vendor.example www.stat-vendor.example www.vendor-site.example"
MARK="# valrodex stand-in server"
MONOSTORE=${XDG_CONFIG_HOME:-$HOME/.config}/.mono

stop() {
    local pid; pid=$(cat "$DIR/server.pid" 2>/dev/null)
    if [ -n "$pid" ] && kill "$pid" 2>/dev/null; then
        while kill -0 "$pid" 2>/dev/null; do sleep 0.1; done
    fi
    rm -f "$DIR/server.pid" "$DIR/cert.pem" "$DIR/key.pem"
    grep -vF "$MARK" /etc/hosts > "$DIR/hosts.tmp"; cat "$DIR/hosts.tmp" > /etc/hosts; rm -f "$DIR/hosts.tmp"
    [ -f "$DIR/mono-certs.list" ] && xargs -r -d '\n' rm -f < "$DIR/mono-certs.list"
    rm -f "$DIR/mono-certs.list"
}

start() {
    openssl req -x509 -newkey rsa:2048 -nodes -days 2 -subj "/CN=ValroDex stand-in server" \
        -addext "subjectAltName=$(printf 'DNS:%s,' $HOSTS | sed 's/,$//')" \
        -keyout "$DIR/key.pem" -out "$DIR/cert.pem" 2>/dev/null || { echo "openssl failed" >&2; exit 1; }
    find "$MONOSTORE" -type f 2>/dev/null | sort > "$DIR/before.list"
    cert-sync --quiet --user "$DIR/cert.pem" || { echo "cert-sync failed" >&2; stop; exit 1; }
    find "$MONOSTORE" -type f | sort | comm -13 "$DIR/before.list" - > "$DIR/mono-certs.list"
    rm -f "$DIR/before.list"
    [ -z "$(tail -c1 /etc/hosts)" ] || echo >> /etc/hosts
    echo "127.0.0.1 $HOSTS google.com $MARK" >> /etc/hosts
    nohup python3 "$HERE/server.py" --data "$DIR" --cert "$DIR/cert.pem" --key "$DIR/key.pem" "$@" \
        >> "$DIR/server.log" 2>&1 &
    echo $! > "$DIR/server.pid"
    for _ in $(seq 50); do
        (exec 3<>/dev/tcp/127.0.0.1/443) 2>/dev/null && { echo "server running (data in $DIR)"; return; }
        kill -0 "$(cat "$DIR/server.pid")" 2>/dev/null || break
        sleep 0.2
    done
    echo "server did not start, see $DIR/server.log" >&2; stop; exit 1
}

mkdir -p "$DIR"
case "${1:-}" in
    start) shift; stop; start "$@" ;;
    stop) stop; echo "server stopped" ;;
    *) echo "usage: $0 start [--latest-build B] [--user-message M] | stop" >&2; exit 2 ;;
esac
