#!/usr/bin/env bash
# The phone book site: bash site.sh install | start | stop | test
# start: MariaDB with the schema, the build, fastcgi-mono-server4 behind nginx on 127.0.0.1.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
run=$here/.run
port=${SITE_PORT:-8080}
fcgi_port=${FASTCGI_PORT:-9000}

install() {
  local need=()
  for p in mono-devel mono-fastcgi-server4 nginx-light mariadb-server; do
    dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
  done
  if ((${#need[@]})); then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}"
  fi
}

stop() {
  [[ -f $run/nginx.pid ]] && nginx -c "$run/nginx.conf" -s stop 2>/dev/null || true
  [[ -f $run/fastcgi.pid ]] && kill "$(cat "$run/fastcgi.pid")" 2>/dev/null || true
  rm -f "$run/fastcgi.pid"
}

start() {
  install
  mkdir -p "$run" /run/mysqld
  chown mysql:mysql /run/mysqld
  if ! mysqladmin ping --silent >/dev/null 2>&1; then
    setsid mysqld_safe >"$run/mysqld.log" 2>&1 < /dev/null &
    for _ in $(seq 60); do mysqladmin ping --silent >/dev/null 2>&1 && break; sleep 1; done
  fi
  for f in "$here/db/tpsms.sql" "$here/stubs/ehr.sql" "$here/stubs/bbs.sql"; do mysql < "$f"; done
  dotnet build "$here/src/App.vbproj" -nologo -v q
  stop
  (cd "$run" && PATH="$here/stubs:$PATH" setsid fastcgi-mono-server4 --applications=/:"$here/src" \
    --socket=tcp:127.0.0.1:"$fcgi_port" >"$run/fastcgi.log" 2>&1 < /dev/null & echo $! > "$run/fastcgi.pid")
  cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
  access_log off;
  client_body_temp_path $run/client_body;
  fastcgi_temp_path $run/fastcgi_temp;
  proxy_temp_path $run/proxy_temp;
  uwsgi_temp_path $run/uwsgi_temp;
  scgi_temp_path $run/scgi_temp;
  server {
    listen 127.0.0.1:$port;
    root $here/src;
    location / {
      fastcgi_pass 127.0.0.1:$fcgi_port;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
  nginx -c "$run/nginx.conf"
  echo "The site is at http://127.0.0.1:$port/login.aspx"
}

case "${1:-}" in
  install) install ;;
  start) start ;;
  stop) stop ;;
  test) start; SITE_URL="http://127.0.0.1:$port/" dotnet test "$here/tests/Tests.vbproj" ;;
  *) echo "usage: bash site.sh install | start | stop | test" >&2; exit 2 ;;
esac
