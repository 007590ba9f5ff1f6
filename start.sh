#!/usr/bin/env bash
# Starts the site on 127.0.0.1:PORT (default 8080): Debian's fastcgi-mono-server4 for the web root behind nginx,
# in the foreground; Ctrl+C ends both. The web root is src/ unless WEBROOT names another (the tests give theirs).
# Creates App_Data/credentials.db from src/App_Data/schema.sql when it is missing.
set -e
port=${1:-8080}
here=$(cd "$(dirname "$0")" && pwd)
root=$(cd "${WEBROOT:-$here/src}" && pwd)
[ -f "$root/App_Data/credentials.db" ] || sqlite3 "$root/App_Data/credentials.db" < "$here/src/App_Data/schema.sql"
run=$(mktemp -d)
cat > "$run/nginx.conf" <<CONF
daemon off;
user $(id -un);
pid $run/nginx.pid;
events {}
http {
    access_log off;
    client_body_temp_path $run;
    fastcgi_temp_path $run;
    server {
        listen 127.0.0.1:$port;
        root $root;
        location ~* ^/(bin|App_Data)/ { return 404; }
        location / {
            fastcgi_pass unix:$run/mono.sock;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
trap 'kill $mono $web 2>/dev/null; rm -rf "$run"' EXIT
trap exit INT TERM
fastcgi-mono-server4 /applications=/:"$root" /socket=unix /filename="$run/mono.sock" & mono=$!
nginx -p "$run" -c "$run/nginx.conf" -e "$run/error.log" & web=$!
wait
