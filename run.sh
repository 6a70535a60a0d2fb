#!/bin/bash
# ./run.sh       installs what is missing, builds, and serves the site on http://127.0.0.1:$PORT/ until stopped
# ./run.sh test  the same, then runs the tests against it and stops what it started
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-9000}
RUN=$ROOT/.run
mkdir -p "$RUN"

if ! dpkg -s mono-devel mono-fastcgi-server4 nginx-light postgresql curl >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel mono-fastcgi-server4 nginx-light postgresql curl
fi

if [ ! -f src/jqueryui/js/jquery-1.9.0.js ]; then
    (cd "$RUN" && npm pack jquery@1.9.1 --silent >/dev/null && tar xzf jquery-1.9.1.tgz package/jquery.js)
    mkdir -p src/jqueryui/js
    cp "$RUN/package/jquery.js" src/jqueryui/js/jquery-1.9.0.js
fi

dotnet build src/App.vbproj -nologo -v q

STARTED=()
stop() {
    for cmd in "${STARTED[@]}"; do eval "$cmd" || true; done
}
trap stop EXIT
trap exit INT TERM

# PostgreSQL: the database, role and password of the connection string in src/web.config
read -r PG_VERSION PG_CLUSTER _ PG_STATUS _ < <(pg_lsclusters -h | head -1)
if [[ $PG_STATUS != online* ]]; then
    pg_ctlcluster "$PG_VERSION" "$PG_CLUSTER" start
    STARTED+=("pg_ctlcluster $PG_VERSION $PG_CLUSTER stop")
fi
psql_admin() { runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 "$@"; }
[ -n "$(psql_admin -tAc "select 1 from pg_roles where rolname = 'labresult'")" ] ||
    psql_admin -c "create role labresult login password 'labresult'"
[ -n "$(psql_admin -tAc "select 1 from pg_database where datname = 'labresult'")" ] ||
    psql_admin -c "create database labresult owner labresult"
PGPASSWORD=labresult psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U labresult -d labresult -f db/schema.sql

MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:$FCGI_PORT >"$RUN/fastcgi.log" 2>&1 &
FCGI_PID=$!
STARTED+=("kill $FCGI_PID")

cat >"$RUN/nginx.conf" <<CONF
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:$PORT;
        root $ROOT/src;
        location ~ ^/(bin|App_Data)/ { return 404; }
        location / {
            fastcgi_pass 127.0.0.1:$FCGI_PORT;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
nginx -c "$RUN/nginx.conf"
STARTED+=("nginx -c $RUN/nginx.conf -s quit")

# nginx answers 502 until the server is up; stop if the server has died meanwhile
until curl -sf -o /dev/null http://127.0.0.1:$PORT/SignIn.ashx; do kill -0 $FCGI_PID; sleep 1; done
echo "Serving http://127.0.0.1:$PORT/LabResult/LabResultPrintPreview.aspx?ResultType=NORMAL"

if [ "${1:-}" = test ]; then
    BASE_URL=${BASE_URL:-http://127.0.0.1:$PORT/} dotnet test tests -nologo
else
    wait
fi
