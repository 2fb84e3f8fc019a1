#!/usr/bin/env bash
# Starts or stops the site on 127.0.0.1: fastcgi-mono-server4 serves src/ (built first with
# `dotnet build src/App.vbproj`) behind nginx. SITE_PORT sets the port (8089).
#   ./site.sh start | stop
root=$(cd "$(dirname "$0")" && pwd)
port=${SITE_PORT:-8089}
fastcgi=$((port + 1000))
run=/tmp/ledger-site-$port

stop() {
  for name in nginx fastcgi; do
    [ -f "$run/$name.pid" ] || continue
    pid=$(cat "$run/$name.pid")
    kill "$pid" 2>/dev/null
    # fastcgi-mono-server4 may ignore TERM.
    for _ in 1 2 3 4 5 6 7 8 9 10; do kill -0 "$pid" 2>/dev/null || break; sleep 0.5; done
    kill -9 "$pid" 2>/dev/null
    rm -f "$run/$name.pid"
  done
}

case "$1" in
start)
  stop
  mkdir -p "$run"
  cat > "$run/nginx.conf" <<EOF
daemon off;
error_log $run/nginx-error.log;
pid $run/nginx-master.pid;
events {}
http {
  access_log off;
  client_body_temp_path $run/body;
  server {
    listen 127.0.0.1:$port;
    root $root/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$fastcgi;
    }
  }
}
EOF
  MONO_IOMAP=all setsid fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:$fastcgi > "$run/fastcgi.log" 2>&1 < /dev/null &
  echo $! > "$run/fastcgi.pid"
  setsid nginx -c "$run/nginx.conf" -p "$run" > "$run/nginx.log" 2>&1 < /dev/null &
  echo $! > "$run/nginx.pid"
  for _ in $(seq 120); do
    case $(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:$port/") in [234]*) echo "site: http://127.0.0.1:$port/SignIn.ashx?userId=7&parentLoginId=0"; exit 0 ;; esac
    sleep 0.5
  done
  echo "site: did not start; see $run" >&2; stop; exit 1 ;;
stop) stop ;;
*) echo "usage: $0 start|stop" >&2; exit 2 ;;
esac
