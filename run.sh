#!/usr/bin/env bash
# Builds the page and serves it at http://127.0.0.1:8080/EMR/InvestigationStatusView.aspx
# (PostgreSQL, fastcgi-mono-server4 and nginx, all on this machine).
#   ./run.sh start   install what is missing, build, start the database and the site
#   ./run.sh test    the same, then run the tests against the running site
set -euo pipefail
cd "$(dirname "$0")"
root="$PWD"

need=()
for package in mono-complete mono-fastcgi-server4 nginx postgresql binutils-mingw-w64-x86-64; do
    dpkg -s "$package" >/dev/null 2>&1 || need+=("$package")
done
if ((${#need[@]})); then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi

dotnet build src/App.vbproj -nologo -v quiet

version=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_ctlcluster "$version" main start 2>/dev/null || true
until pg_isready -h localhost -q; do sleep 1; done
su postgres -c "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname = 'emr'\"" | grep -q 1 ||
    su postgres -c "psql -qc \"CREATE ROLE emr LOGIN PASSWORD 'emr'\""
su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'emr'\"" | grep -q 1 ||
    su postgres -c "createdb -O emr emr"
PGPASSWORD=emr psql -h localhost -U emr -d emr -q -v ON_ERROR_STOP=1 -f db/schema.sql

mkdir -p .run
# a site started before, from this or another checkout, gives way
pkill -f 'fastcgi-mono-server4.exe --applications=' && sleep 2 || true
pkill -f 'nginx -p .* -c host/nginx.conf' && sleep 1 || true
setsid fastcgi-mono-server4 --applications=/:"$root/src" --socket=tcp:127.0.0.1:9000 </dev/null >.run/mono.log 2>&1 &
nginx -p "$root/" -c host/nginx.conf
for _ in $(seq 120); do
    curl -sf -o /dev/null http://127.0.0.1:8080/EMR/InvestigationStatusView.aspx && break
    sleep 1
done
echo "Serving http://127.0.0.1:8080/EMR/InvestigationStatusView.aspx"

if [ "${1:-start}" = test ]; then
    dotnet test tests/InvestigationStatusView.Tests.vbproj -nologo
fi
