#!/bin/bash
# The site's commands: start (build, then serve on 127.0.0.1), stop, and test (start, run the tests, stop).
# The host serves a copy of the site in .run/site, so that runs leave the tracked data unchanged.
set -e
cd "$(dirname "$0")"
PORT=8080
FASTCGI_PORT=9080
RUN=$PWD/.run
export SITE_URL=http://127.0.0.1:$PORT SITE_DIR=$RUN/site

start() {
    dotnet build src/App.vbproj
    npm ci --no-audit --no-fund
    rm -rf "$RUN" && mkdir -p "$SITE_DIR"
    cp -r src/bin src/App_Data src/App_JScript src/App_Themes src/images src/web.config src/PrecompiledApp.config "$SITE_DIR"
    cp node_modules/jquery/jquery.min.js "$SITE_DIR/App_JScript/jquery-1.9.1.min.js"
    cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:$PORT;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
        }
    }
}
CONF
    fastcgi-mono-server4 --applications=/:"$SITE_DIR" --socket=tcp:127.0.0.1:$FASTCGI_PORT > "$RUN/mono.log" 2>&1 &
    echo $! > "$RUN/mono.pid"
    nginx -c "$RUN/nginx.conf"
    for i in $(seq 60); do
        curl -sf -o /dev/null "$SITE_URL/signin.ashx" && return
        sleep 1
    done
    echo "the host did not answer; see $RUN/mono.log" >&2
    return 1
}

stop() {
    for pid in "$RUN"/*.pid; do
        [ -e "$pid" ] && kill "$(cat "$pid")" && rm -f "$pid"
    done
    true
}

case "$1" in
start) start && echo "Serving on $SITE_URL" ;;
stop) stop ;;
test)
    trap stop EXIT
    start
    dotnet build tests/Tests.vbproj
    mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe tests/bin/Tests.dll ;;
*) echo "usage: $0 start|stop|test" >&2; exit 2 ;;
esac
