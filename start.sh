#!/usr/bin/env bash
# Builds the licence page and serves it on 127.0.0.1:PORT (default 8080), through nginx and
# fastcgi-mono-server4 (on PORT+1), until stopped. The web root defaults to src/, where the build
# puts bin/; the SQLite database is made from src/App_Data/schema.sql when the root has none.
# Usage: ./start.sh [port] [web root]
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-8080}
root=$(cd "${2:-$here/src}" && pwd)

dotnet build "$here/src/App.vbproj" --nologo -v q
[ -f "$root/App_Data/licenses.db" ] || sqlite3 "$root/App_Data/licenses.db" < "$here/src/App_Data/schema.sql"

run=$(mktemp -d)
trap 'kill $(jobs -p) 2>/dev/null; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
sed -e "s|@RUN@|$run|g" -e "s|@ROOT@|$root|g" -e "s|@PORT@|$port|g" -e "s|@FASTCGI@|$((port + 1))|g" \
    "$here/nginx.conf" > "$run/nginx.conf"

fastcgi-mono-server4 /applications=/:"$root"/ /socket=tcp:127.0.0.1:$((port + 1)) &
nginx -c "$run/nginx.conf" -g 'daemon off;' &
echo "Serving http://127.0.0.1:$port/admin/licenses/edit.aspx?LicenseType=Annual%20Support"
wait -n
