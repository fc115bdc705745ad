#!/usr/bin/env bash
# ./run.sh       builds and starts the Transaction Lock site on 127.0.0.1:$PORT (8080) until stopped.
# ./run.sh test  builds the site and its tests, starts the site and runs the tests against it.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-9000}
RUN=$(mktemp -d)
PIDS=()
trap 'kill "${PIDS[@]}" 2>/dev/null; wait; rm -rf "$RUN"' EXIT

database() {
    local ver; ver=$(ls /etc/postgresql | sort -n | tail -1)
    pg_ctlcluster "$ver" main status >/dev/null || pg_ctlcluster "$ver" main start
    su postgres -c "psql -qtAc \"SELECT 1 FROM pg_roles WHERE rolname = 'lockadmin'\"" | grep -q 1 ||
        su postgres -c "psql -qc \"CREATE ROLE lockadmin LOGIN PASSWORD 'lockadmin'\""
    su postgres -c "psql -qtAc \"SELECT 1 FROM pg_database WHERE datname = 'translock'\"" | grep -q 1 ||
        su postgres -c "createdb -O lockadmin translock"
    PGPASSWORD=lockadmin PGOPTIONS=--client-min-messages=warning psql -q -h 127.0.0.1 -U lockadmin -d translock -f src/App_Data/schema.sql
}

serve() {
    cat > "$RUN/nginx.conf" <<CONF
daemon off;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/body;
    fastcgi_temp_path $RUN/fastcgi;
    server {
        listen 127.0.0.1:$PORT;
        root $ROOT/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass 127.0.0.1:$FCGI_PORT;
        }
    }
}
CONF
    fastcgi-mono-server4 /applications=/:"$ROOT/src/" /socket=tcp:127.0.0.1:$FCGI_PORT > "$RUN/fastcgi.log" 2>&1 &
    PIDS+=($!)
    nginx -p "$RUN" -c "$RUN/nginx.conf" &
    PIDS+=($!)
    for _ in $(seq 120); do
        curl -sf -o /dev/null "http://127.0.0.1:$PORT/Login.aspx" && return 0
        sleep 1
    done
    cat "$RUN/fastcgi.log" "$RUN/nginx-error.log" >&2
    return 1
}

database
if [ "${1:-}" = test ]; then
    dotnet build tests/Tests.vbproj -nologo -v q
    serve
    export SITE_URL=http://127.0.0.1:$PORT SITE_DIR=$ROOT/src
    mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Tests.dll -noshadow | tee "$RUN/tests.log" || true
    sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' "$RUN/tests.log" |
        { read -r total errors failed; echo "$((total - errors - failed)) passed, $((errors + failed)) failed"; [ "$((errors + failed))" = 0 ]; }
else
    dotnet build src/App.vbproj -nologo -v q
    serve
    for m in OP BL IP PB; do echo "http://127.0.0.1:$PORT/OP/OPSysatroSessionLock.aspx?Module=$m"; done
    wait
fi
