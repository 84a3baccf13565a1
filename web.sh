#!/bin/bash
# Serves the web parts on loopback with fastcgi-mono-server4 behind nginx, at http://127.0.0.1:8080/
#   ./web.sh start    starts both in the background (after the build)
#   ./web.sh stop     stops them again
cd "$(dirname "$0")"
root=$PWD
run=${TMPDIR:-/tmp}/samples-web
case "$1" in
start)
    mkdir -p "$run"
    cat > "$run/nginx.conf" <<EOF2
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:8080;
        root $root;
        location / {
            fastcgi_pass 127.0.0.1:9000;
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
        }
    }
}
EOF2
    fastcgi-mono-server4 /applications=/WebApplicationA:"$root/007_WebApplicationA/src",/GlobalWeather:"$root/stubs/GlobalWeather" \
        /socket=tcp:127.0.0.1:9000 > "$run/fastcgi.log" 2>&1 &
    echo $! > "$run/fastcgi.pid"
    nginx -c "$run/nginx.conf"
    ;;
stop)
    nginx -c "$run/nginx.conf" -s stop
    kill "$(cat "$run/fastcgi.pid")"
    ;;
*)
    echo "usage: $0 start|stop" >&2
    exit 1
    ;;
esac
