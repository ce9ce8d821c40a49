#!/usr/bin/env bash
# Builds the site and serves it on http://127.0.0.1:8080/: Mono's ASP.NET FastCGI server behind
# nginx. Runs in the foreground; stopping it (Ctrl+C or SIGTERM) stops both servers.
set -eu
root=$(cd "$(dirname "$0")" && pwd)
dotnet build "$root/src/App.vbproj" -nologo -v quiet
run=$(mktemp -d)
cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log stderr;
events {}
http {
    include /etc/nginx/mime.types;
    access_log off;
    server {
        listen 127.0.0.1:8080;
        root $root/src;
        location = /css/bootstrap.min.css {
            alias /usr/share/javascript/bootstrap/css/bootstrap.min.css;
        }
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
pids=()
stop() {
    kill "${pids[@]}" 2>/dev/null || true
    wait
    rm -rf "$run"
}
trap stop EXIT
trap 'exit 0' INT TERM
fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 &
pids+=($!)
nginx -c "$run/nginx.conf" -g 'daemon off;' &
pids+=($!)
echo "Serving http://127.0.0.1:8080/ (stop with Ctrl+C)"
wait
