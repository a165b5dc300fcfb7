#!/usr/bin/env bash
# Starts the site on http://127.0.0.1:8080/ : installs what is missing, starts PostgreSQL, creates the
# database, its role and its schema, builds the site and the sign-in stand-in, then serves them.
set -e
cd "$(dirname "$0")"
# service and nginx live in the sbin folders, which a plain PATH may lack.
export PATH="$PATH:/usr/sbin:/sbin"

missing=
for package in mono-fastcgi-server4 libmono-system-web-extensions4.0-cil nginx-light llvm postgresql; do
    dpkg -s "$package" >/dev/null 2>&1 || missing="$missing $package"
done
if [ -n "$missing" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi

service postgresql start >/dev/null
until su postgres -c "pg_isready -q"; do sleep 1; done
if [ -z "$(su postgres -c "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname = 'physio'\"")" ]; then
    su postgres -c "psql -qc \"CREATE ROLE physio LOGIN PASSWORD 'physio'\""
fi
if [ -z "$(su postgres -c "psql -tAc \"SELECT 1 FROM pg_database WHERE datname = 'physio'\"")" ]; then
    su postgres -c "createdb -O physio physio"
fi
psql -q "host=127.0.0.1 dbname=physio user=physio password=physio" -f src/App_Data/schema.sql

dotnet build -nologo -v q src/App.vbproj
dotnet build -nologo -v q stubs/SignIn/SignIn.vbproj

mkdir -p run
pkill -f fastcgi-mono-server4 || true
while pgrep -f fastcgi-mono-server4 >/dev/null; do sleep 1; done
nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 >run/mono.log 2>&1 &
nginx -p "$PWD/" -c nginx.conf -s reload 2>/dev/null || nginx -p "$PWD/" -c nginx.conf
for try in $(seq 60); do
    curl -sf -o /dev/null http://127.0.0.1:8080/Physiotherapy/ErrorForm.aspx && break
    [ "$try" = 60 ] && { echo "The site did not come up; see run/mono.log." >&2; exit 1; }
    sleep 1
done
echo "The site is up at http://127.0.0.1:8080/Physiotherapy/AppointmentDetails.aspx"
