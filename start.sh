#!/usr/bin/env bash
# Builds the page, prepares its PostgreSQL database (schema and sample data, when not there yet) and serves it
# with fastcgi-mono-server4 behind nginx at http://127.0.0.1:8080/DietaryCrBillCollection.aspx
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj -nologo -v q
service postgresql start
if ! su postgres -c "psql -lqt" | cut -d'|' -f1 | grep -qw dietary; then
    su postgres -c "psql -qc \"CREATE ROLE dietary LOGIN PASSWORD 'dietary'\"; createdb -O dietary dietary"
    cat src/App_Data/schema.sql src/App_Data/sample.sql | PGPASSWORD=dietary psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U dietary dietary
fi
[ -f /tmp/dietary-nginx.pid ] && nginx -c "$PWD/nginx.conf" -s stop || true
[ -f /tmp/dietary-mono.pid ] && kill "$(cat /tmp/dietary-mono.pid)" 2>/dev/null && sleep 1 || true
nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 > /tmp/dietary-mono.log 2>&1 &
echo $! > /tmp/dietary-mono.pid
nginx -c "$PWD/nginx.conf"
for i in $(seq 60); do
    curl -sf -o /dev/null http://127.0.0.1:8080/DietaryCrBillCollection.aspx && exit 0
    sleep 2
done
echo "the page did not answer; see /tmp/dietary-mono.log and src/App_Data/error.log" >&2
exit 1
