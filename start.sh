#!/bin/bash
# Starts the settings page on this machine: PostgreSQL with a fresh database of schema and sample data,
# the build, Mono's FastCGI server and nginx in front of it on 127.0.0.1:8080.
set -e
cd "$(dirname "$0")"
root=$PWD
mkdir -p .run
for pid in .run/*.pid; do [ -f "$pid" ] && kill "$(cat "$pid")" 2>/dev/null || true; rm -f "$pid"; done

pg_ctlcluster 15 main start 2>/dev/null || true
runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 \
    -c "DROP DATABASE IF EXISTS radiology WITH (FORCE)" -c "DROP ROLE IF EXISTS radiology" \
    -c "CREATE ROLE radiology LOGIN PASSWORD 'radiology'" -c "CREATE DATABASE radiology OWNER radiology"
PGPASSWORD=radiology psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U radiology -d radiology -f db/schema.sql -f db/sample.sql

dotnet build src/App.vbproj -nologo -v quiet

PATH="$root/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$root" /socket=tcp:127.0.0.1:9000 > .run/fastcgi.log 2>&1 &
echo $! > .run/fastcgi.pid
cat > .run/nginx.conf <<CONF
pid $root/.run/nginx.pid;
error_log $root/.run/nginx.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:8080;
        root $root;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
nginx -e "$root/.run/nginx.log" -c "$root/.run/nginx.conf"

# The first request to each page compiles it.
for page in stubs/Login.aspx src/UserGroupwiseDashboardSettings.aspx; do
    for i in $(seq 60); do curl -sf -o /dev/null "http://127.0.0.1:8080/$page" && break; sleep 2; done
done
echo "Open http://127.0.0.1:8080/src/UserGroupwiseDashboardSettings.aspx"
