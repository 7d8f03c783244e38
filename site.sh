#!/usr/bin/env bash
# Builds src/App.vbproj into the site's bin/ and runs the site: the mail server's stand-in (aiosmtpd on 127.0.0.1:2525),
# fastcgi-mono-server4 and nginx.
#   bash site.sh start [PORT]   serves http://127.0.0.1:PORT/PP/Forgotpassword.aspx (PORT 8080 by default); mail lands in run/site/maildir
#   bash site.sh stop
#   bash site.sh test           starts a fresh copy of the site on port 8081 (run/test) and runs the tests against it
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD

build() { dotnet build src/App.vbproj -nologo -v q; }

# up SITE PORT STATE: creates the database from App_Data/Portal.sql where there is none, then starts the three servers.
up() {
    local site=$1 port=$2 state=$3
    mkdir -p "$state"
    [ -f "$site/App_Data/Portal.db" ] || sqlite3 "$site/App_Data/Portal.db" < "$site/App_Data/Portal.sql"
    setsid /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$state/maildir" > "$state/smtp.log" 2>&1 < /dev/null &
    echo $! > "$state/smtp.pid"
    rm -f "$state/fastcgi.sock"
    MONO_IOMAP=all setsid fastcgi-mono-server4 /applications=/:"$site" /socket=unix:"$state/fastcgi.sock" > "$state/fastcgi.log" 2>&1 < /dev/null &
    echo $! > "$state/fastcgi.pid"
    sed -e "s|@PORT@|$port|g; s|@STATE@|$state|g" nginx.conf > "$state/nginx.conf"
    nginx -p "$state" -c "$state/nginx.conf" -e "$state/nginx-error.log"
    for _ in $(seq 120); do
        curl -sf -o /dev/null "http://127.0.0.1:$port/PP/Forgotpassword.aspx" && return 0
        sleep 1
    done
    echo "the site did not answer on port $port; see $state/*.log" >&2
    return 1
}

down() {
    local state=$1
    [ -f "$state/nginx.pid" ] && nginx -p "$state" -c "$state/nginx.conf" -e "$state/nginx-error.log" -s stop 2> /dev/null || true
    for p in smtp fastcgi; do
        [ -f "$state/$p.pid" ] && kill -- -"$(cat "$state/$p.pid")" 2> /dev/null || true
        rm -f "$state/$p.pid"
    done
}

case "${1:-}" in
    start)
        build
        up "$root/src" "${2:-8080}" "$root/run/site"
        echo "Open http://127.0.0.1:${2:-8080}/PP/Forgotpassword.aspx (mail in run/site/maildir; stop with: bash site.sh stop)" ;;
    stop)
        down "$root/run/site" ;;
    test)
        build
        test="$root/run/test"
        down "$test"
        rm -rf "$test" && mkdir -p "$test/site/bin"
        cp -r src/Web.config src/PrecompiledApp.config src/PP src/App_Data "$test/site/"
        rm -f "$test/site/App_Data/"*.db "$test/site/App_Data/"*.log
        cp src/bin/* "$test/site/bin/"
        # the links in the mails take the host from the setting, not from the request (the tests open 127.0.0.1)
        portal=http://localhost:8081
        sed -i "s|\"PortalUrl\" value=\"[^\"]*\"|\"PortalUrl\" value=\"$portal\"|" "$test/site/Web.config"
        trap 'down "$test"' EXIT
        up "$test/site" 8081 "$test"
        SITE_URL=http://127.0.0.1:8081 PORTAL_URL=$portal SITE_ROOT="$test/site" MAILDIR="$test/maildir" dotnet test tests/PageTests.vbproj -nologo ;;
    *)
        echo "usage: bash site.sh start [PORT] | stop | test" >&2
        exit 2 ;;
esac
