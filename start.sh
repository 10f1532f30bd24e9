#!/usr/bin/env bash
# Builds the page, deploys a copy of the site to $RUN_DIR/site (default .run/site), starts the SQL
# Server stand-in, Mono's FastCGI server and nginx, and prints the page's address.
# Usage: ./start.sh [start|stop]. Settings: PORT (8080), FASTCGI_PORT (9000), SQL_SA_PASSWORD.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
export RUN_DIR=${RUN_DIR:-$root/.run}
run=$RUN_DIR
port=${PORT:-8080}
fastcgi=${FASTCGI_PORT:-9000}

stop() {
    for name in nginx fastcgi; do
        if [ -f "$run/$name.pid" ]; then
            kill "$(cat "$run/$name.pid")" 2>/dev/null || true
            rm -f "$run/$name.pid"
        fi
    done
    "$root/stubs/sqlserver.sh" stop
}

if [ "${1:-start}" = stop ]; then
    stop
    exit 0
fi
stop

if [ -z "${SQL_SA_PASSWORD:-}" ]; then
    export SQL_SA_PASSWORD=$(head -c 12 /dev/urandom | od -An -tx1 | tr -d ' \n')
    echo "SQL_SA_PASSWORD was not set; the sa login's password is $SQL_SA_PASSWORD"
fi

# Build and deploy.
dotnet build "$root/src/App.vbproj" -c Release -nologo -v:q
[ -f "$root/node_modules/jquery/dist/jquery.min.js" ] || (cd "$root" && npm ci --no-audit --no-fund --silent)
rm -rf "$run/site"
mkdir -p "$run/nginx"
cp -r "$root/site" "$run/site"
mkdir -p "$run/site/bin" "$run/site/App_JScript"
cp "$root"/src/bin/Release/net48/*.dll "$run/site/bin/"
cp "$root/node_modules/jquery/dist/jquery.min.js" "$run/site/App_JScript/jquery-3.4.1.min.js"

# Start.
"$root/stubs/sqlserver.sh" start
# MONO_IOMAP lets the page's backslash paths stand; without a managed watcher, the page's own
# rewrite of web.config does not restart the application in the middle of Next.
MONO_IOMAP=all MONO_MANAGED_WATCHER=disabled fastcgi-mono-server4 /applications=/:"$run/site" \
    /socket=tcp:127.0.0.1:"$fastcgi" >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/fastcgi.pid"
cat >"$run/nginx.conf" <<CONF
daemon off;
user root;
worker_processes 1;
pid $run/nginx/nginx.pid;
error_log $run/nginx/error.log;
events {}
http {
    access_log off;
    client_body_temp_path $run/nginx/body;
    fastcgi_temp_path $run/nginx/fastcgi;
    proxy_temp_path $run/nginx/proxy;
    uwsgi_temp_path $run/nginx/uwsgi;
    scgi_temp_path $run/nginx/scgi;
    server {
        listen 127.0.0.1:$port;
        root $run/site;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_read_timeout 3600s;
            fastcgi_pass 127.0.0.1:$fastcgi;
        }
    }
}
CONF
nginx -c "$run/nginx.conf" -p "$run/nginx" >"$run/nginx/stdout.log" 2>&1 &
echo $! >"$run/nginx.pid"

for _ in $(seq 120); do
    curl -fs -o /dev/null "http://127.0.0.1:$port/App_Themes/stylesheet-8000.css" && break
    sleep 0.5
done
echo "http://127.0.0.1:$port/setup/databasesettings.aspx"
