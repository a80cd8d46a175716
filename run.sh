#!/bin/bash
# Builds the Blood Return page and runs it on this machine, on 127.0.0.1 only.
#   bash run.sh test   installs what it needs, starts a throwaway PostgreSQL with the sample data
#                      and the site, runs the tests, and stops what it started
#   bash run.sh start  the same without the tests: serves the page until stopped (Ctrl+C)
set -euo pipefail
cd "$(dirname "$0")"
MODE=${1:-start}
# The connection strings in src/site/Web.config and tests/App.config name this port,
# and tests/App.config the site's.
PG_PORT=54329 SITE_PORT=8089 FASTCGI_PORT=9089

need=()
for package in curl mono-devel postgresql mono-fastcgi-server4 nginx-light chromium chromium-driver; do
    dpkg -s "$package" >/dev/null 2>&1 || need+=("$package")
done
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

RUN=$(mktemp -d)
chmod 755 "$RUN"
PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
stop() {
    [ -f "$RUN/nginx.pid" ] && kill "$(cat "$RUN/nginx.pid")" 2>/dev/null || true
    [ -n "${FASTCGI:-}" ] && kill "$FASTCGI" 2>/dev/null || true
    su postgres -c "$PGBIN/pg_ctl stop -D $RUN/pg -m fast" >/dev/null 2>&1 || true
    rm -rf "$RUN"
}
trap stop EXIT
trap 'exit 130' INT TERM

mkdir "$RUN/pg" && chown postgres "$RUN/pg"
su postgres -c "$PGBIN/initdb -A trust -U postgres -D $RUN/pg" >/dev/null
su postgres -c "$PGBIN/pg_ctl start -w -D $RUN/pg -l $RUN/pg/server.log -o '-p $PG_PORT -k $RUN/pg -c listen_addresses=127.0.0.1'" >/dev/null
psql -q -h 127.0.0.1 -p $PG_PORT -U postgres -c 'CREATE DATABASE bloodbank'
psql -q -h 127.0.0.1 -p $PG_PORT -U postgres -d bloodbank -v ON_ERROR_STOP=1 -f src/db/schema.sql -f src/db/sample.sql

# The site: src/site, with the page's and the sign-in stand-in's assemblies in bin/, and the
# browser libraries from npm at the paths that the page links.
dotnet build -nologo -v q src/App.vbproj
dotnet build -nologo -v q stubs/SignIn.vbproj
npm ci --no-audit --no-fund >/dev/null
mkdir -p "$RUN/nginx"
cp -r src/site "$RUN/site"
cp src/bin/Debug/net48/*.dll stubs/bin/Debug/net48/SignIn.dll "$RUN/site/bin/"
mkdir -p "$RUN/site/Scripts" "$RUN/site/jqueryui/css"
cp node_modules/jquery/dist/jquery.min.js node_modules/jquery-ui-dist/jquery-ui.min.js \
    node_modules/jquery-datetimepicker/build/jquery.datetimepicker.full.min.js \
    node_modules/datatables.net/js/dataTables.min.js "$RUN/site/Scripts/"
cp -r node_modules/jquery-ui-themes/themes/cupertino "$RUN/site/jqueryui/css/"
cp node_modules/jquery-ui-themes/themes/cupertino/jquery-ui.min.css "$RUN/site/jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
cp node_modules/jquery-datetimepicker/build/jquery.datetimepicker.min.css "$RUN/site/CSS/jquery.datetimepicker.css"
cp node_modules/datatables.net-dt/css/dataTables.dataTables.min.css "$RUN/site/CSS/jquery-DT-pagination.css"
fastcgi-mono-server4 /applications=/:"$RUN/site/" /socket=tcp:127.0.0.1:$FASTCGI_PORT >"$RUN/fastcgi.log" 2>&1 &
FASTCGI=$!
cat >"$RUN/nginx.conf" <<END
daemon off;
pid $RUN/nginx.pid;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/nginx;
    server {
        listen 127.0.0.1:$SITE_PORT;
        root $RUN/site;
        location / {
            fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
END
nginx -e "$RUN/nginx.log" -c "$RUN/nginx.conf" &
SITE=http://127.0.0.1:$SITE_PORT
for _ in $(seq 60); do
    [ "$(curl -s -o /dev/null -w '%{http_code}' $SITE/SignIn.axd?ReturnUrl=/)" = 302 ] && break
    sleep 1
done

if [ "$MODE" = test ]; then
    dotnet test tests/Tests.vbproj
else
    echo "Sign in at hospital H01 as user U01 and open patient P1001's page (Ctrl+C stops the site):"
    echo "$SITE/SignIn.axd?HoCode=H01&UserCode=U01&ReturnUrl=%2FNS%2FBloodReturn.aspx%3FPt_No%3DP1001"
    wait "$FASTCGI"
fi
