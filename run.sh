#!/usr/bin/env bash
# Installs what this machine lacks, builds the site and serves src/ at http://127.0.0.1:8080/Login.aspx.
#   bash run.sh         serves until stopped (Ctrl-C)
#   bash run.sh test    runs the tests against the site on a fresh database, then stops it
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
src=$here/src

missing=()
for package in mono-fastcgi-server4 nginx-light libmono-system-web4.0-cil libmono-system-web-extensions4.0-cil \
    libmono-sqlite4.0-cil sqlite3; do
    dpkg -s "$package" > /dev/null 2>&1 || missing+=("$package")
done
if [ ${#missing[@]} -gt 0 ]; then
    apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y "${missing[@]}"
fi
(cd "$src" && npm install --no-audit --no-fund)
dotnet build "$src/App.vbproj"

[ "${1:-}" != test ] || rm -f "$src/App_Data/crm.db"
[ -f "$src/App_Data/crm.db" ] || sqlite3 "$src/App_Data/crm.db" < "$src/App_Data/crm.sql"

run=$(mktemp -d)
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
    include /etc/nginx/mime.types;
    access_log off;
    server {
        listen 127.0.0.1:8080;
        root $src;
        location / {
            fastcgi_pass 127.0.0.1:9000;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
PATH=$here/stubs:$PATH fastcgi-mono-server4 /applications=/:"$src" /socket=tcp:127.0.0.1:9000 > "$run/mono.log" 2>&1 &
mono=$!
nginx -c "$run/nginx.conf" &
web=$!
trap 'kill $web $mono 2> /dev/null; wait $web $mono 2> /dev/null || true; rm -rf "$run"' EXIT
trap 'exit 130' INT TERM
# The first request compiles the pages: wait for the sign-in page to answer.
for i in $(seq 120); do
    curl -sf -o /dev/null http://127.0.0.1:8080/Login.aspx && break
    sleep 1
done

if [ "${1:-}" = test ]; then
    dotnet test "$here/tests"
else
    echo "Serving http://127.0.0.1:8080/Login.aspx until stopped (Ctrl-C)"
    wait $web
fi
