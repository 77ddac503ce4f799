#!/usr/bin/env bash
# ./run.sh start: installs what is missing, builds the site, makes and fills its database, and serves it
#                 (PostgreSQL, fastcgi-mono-server4 behind nginx) on 127.0.0.1:$PORT (8080 unless set).
# ./run.sh test:  the same, then runs the browser tests against it and stops the site.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
run=$root/.run
port=${PORT:-8080}
site=http://127.0.0.1:$port

packages="mono-complete mono-fastcgi-server4 nginx-light postgresql postgresql-15-orafce chromium chromium-driver"
if ! dpkg -s $packages > /dev/null 2>&1; then
    apt-get update -q
    DEBIAN_FRONTEND=noninteractive apt-get install -y -q $packages
fi
(cd "$root/src" && npm ci --no-audit --no-fund)
dotnet build "$root/src/App.vbproj" -nologo -v q

mkdir -p "$run"
for pid in "$run"/*.pid; do
    [ -f "$pid" ] && kill "$(cat "$pid")" 2> /dev/null || true
done

# The database is made anew at each start, so that the sample's orders are dated from today.
service postgresql start
as_postgres() { runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 "$@"; }
as_postgres -c "DROP DATABASE IF EXISTS hospital WITH (FORCE)" -c "DROP ROLE IF EXISTS hospital" \
    -c "CREATE ROLE hospital LOGIN PASSWORD 'hospital'" -c "CREATE DATABASE hospital OWNER hospital"
as_postgres -d hospital -c "CREATE EXTENSION orafce"
PGPASSWORD=hospital psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U hospital -d hospital \
    -f "$root/db/schema.sql" -f "$root/db/sample.sql"
# Oracle's functions (NVL, TO_DATE) come first, for the page's Oracle-dialect condition.
as_postgres -c "ALTER DATABASE hospital SET search_path = oracle, \"\$user\", public, pg_catalog"

PATH="$root/stubs:$PATH" setsid fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 \
    > "$run/mono.log" 2>&1 < /dev/null &
echo $! > "$run/mono.pid"
mkdir -p "$run/temp"
cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
    access_log off;
    # The report viewer takes its query in the address.
    large_client_header_buffers 4 64k;
    client_body_temp_path $run/temp/body;
    fastcgi_temp_path $run/temp/fastcgi;
    proxy_temp_path $run/temp/proxy;
    uwsgi_temp_path $run/temp/uwsgi;
    scgi_temp_path $run/temp/scgi;
    server {
        listen 127.0.0.1:$port;
        root $root/src;
        location / {
            fastcgi_pass 127.0.0.1:9000;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
nginx -p "$run" -c "$run/nginx.conf"
for i in $(seq 120); do
    curl -sf -o /dev/null "$site/Login.aspx" && break
    sleep 1
done
echo "The page: $site/InvestigationOrder.aspx"

if [ "${1:-start}" = test ]; then
    status=0
    SITE_URL=$site dotnet test "$root/tests" -nologo || status=$?
    kill "$(cat "$run/nginx.pid")" "$(cat "$run/mono.pid")"
    exit $status
fi
