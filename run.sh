#!/bin/bash
# Builds, tests and serves the site on this machine (see README.md).
#   bash run.sh test    installs what is missing, builds, loads the stand-in database with the test
#                       data, starts the site and runs the tests
#   bash run.sh start   starts the stand-in database and the site (with the test data) at
#                       http://127.0.0.1:$PORT/UI.ActPayeeRpt.Web/
set -eu
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8090}
FCGI_PORT=${FCGI_PORT:-9090}
RUN=${TMPDIR:-/tmp}/actpayee-site
export PGPASSWORD=actpayee

install() {
    local missing=""
    command -v mono >/dev/null || missing="$missing mono-devel"
    command -v fastcgi-mono-server4 >/dev/null || missing="$missing mono-fastcgi-server4"
    command -v nginx >/dev/null || missing="$missing nginx-light"
    command -v pg_ctlcluster >/dev/null || missing="$missing postgresql"
    command -v curl >/dev/null || missing="$missing curl"
    if [ -n "$missing" ]; then
        apt-get update -q
        DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing
    fi
}

build() {
    dotnet build -nologo -v q "$1"
}

database() {
    pg_lsclusters -h | grep -q '^15 main ' || pg_createcluster 15 main
    pg_ctlcluster 15 main start 2>/dev/null || pg_ctlcluster 15 main status >/dev/null
    su postgres -c "psql -q -v ON_ERROR_STOP=1" <<'SQL'
DROP DATABASE IF EXISTS actpayee WITH (FORCE);
DROP ROLE IF EXISTS actpayee;
CREATE ROLE actpayee LOGIN PASSWORD 'actpayee';
CREATE DATABASE actpayee OWNER actpayee ENCODING 'UTF8' LC_COLLATE 'C' LC_CTYPE 'C' TEMPLATE template0;
SQL
    psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U actpayee actpayee -f stubs/ActPayeeDB.sql -f tests/data.sql
}

site() {
    mkdir -p "$RUN"
    [ -f "$RUN/nginx.pid" ] && nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true
    [ -f "$RUN/fastcgi.pid" ] && kill "$(cat "$RUN/fastcgi.pid")" 2>/dev/null || true
    sleep 1
    cat > "$RUN/nginx.conf" <<CONF
daemon on;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/body;
    fastcgi_temp_path $RUN/fastcgi;
    proxy_temp_path $RUN/proxy;
    uwsgi_temp_path $RUN/uwsgi;
    scgi_temp_path $RUN/scgi;
    server {
        listen 127.0.0.1:$PORT;
        root $ROOT;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$FCGI_PORT;
        }
    }
}
CONF
    nohup fastcgi-mono-server4 --applications=/UI.ActPayeeRpt.Web:"$ROOT/src" \
        --socket=tcp:127.0.0.1:$FCGI_PORT > "$RUN/fastcgi.log" 2>&1 &
    echo $! > "$RUN/fastcgi.pid"
    nginx -c "$RUN/nginx.conf"
    for _ in $(seq 1 60); do
        [ "$(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:$PORT/UI.ActPayeeRpt.Web/FrmRemitDiff.aspx")" = 200 ] && break
        sleep 1
    done
    echo "site: http://127.0.0.1:$PORT/UI.ActPayeeRpt.Web/"
}

# Runs the tests and ends with the line "N passed, N failed".
tests() {
    local runner log=$RUN/tests.log status
    runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
    set +e
    SITE_URL="http://127.0.0.1:$PORT/UI.ActPayeeRpt.Web/" mono "$runner" tests/bin/Debug/net48/Tests.dll | tee "$log"
    status=${PIPESTATUS[0]}
    set -e
    sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$log" |
        { read -r total errors failed skipped; echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"; }
    return "$status"
}

case "${1:-}" in
    start)
        install; build src/UIActPayeeRptWeb.vbproj; database; site ;;
    test)
        install; build tests/Tests.vbproj; database; site; tests ;;
    *)
        echo "usage: bash run.sh test|start"; exit 2 ;;
esac
