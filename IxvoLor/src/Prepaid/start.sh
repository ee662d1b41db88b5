#!/usr/bin/env bash
# Starts the back office on 127.0.0.1 and prints its address: builds App.dll into bin/, runs a
# fresh MariaDB with Database/schema.sql and Database/data.sql (port 3316, as web.config says),
# fastcgi-mono-server4 with this folder as the site, and nginx in front of it. Runs until Ctrl+C
# or SIGTERM, then stops what it started and removes its temporary folder.
#   ./start.sh                  site on http://127.0.0.1:8089/ (PREPAID_PORT changes the port)
set -euo pipefail
site="$(cd "$(dirname "$0")" && pwd)"
port="${PREPAID_PORT:-8089}"
fcgi_port="${PREPAID_FCGI_PORT:-9089}"
db_port=3316
run="$(mktemp -d /tmp/prepaid.XXXXXX)"
chmod 755 "$run"
pids=()

stop() {
  trap - EXIT INT TERM
  local i
  for ((i = ${#pids[@]} - 1; i >= 0; i--)); do kill "${pids[i]}" 2>/dev/null || true; done
  wait 2>/dev/null || true
  rm -rf "$run"
}
trap stop EXIT
trap 'exit 130' INT TERM

# Waits until something listens on 127.0.0.1:$1.
listening() {
  local i
  for i in $(seq 300); do
    (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null && return 0
    sleep 0.2
  done
  echo "nothing listens on 127.0.0.1:$1; logs are in $run" >&2
  return 1
}

dotnet build "$site/../App.vbproj" -nologo -v q >"$run/build.log" 2>&1 || { cat "$run/build.log" >&2; exit 1; }

as_root=()
[ "$(id -u)" = 0 ] && as_root=(--user=root)
mariadb-install-db --no-defaults --datadir="$run/db" "${as_root[@]}" \
  --auth-root-authentication-method=normal >"$run/install-db.log" 2>&1
mariadbd --no-defaults --datadir="$run/db" "${as_root[@]}" --bind-address=127.0.0.1 --port=$db_port \
  --socket="$run/mysql.sock" --skip-name-resolve --lower-case-table-names=1 \
  --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci \
  --log-error="$run/mariadb.log" >"$run/mariadbd.out" 2>&1 &
pids+=($!)
listening $db_port
sql() { mariadb --socket="$run/mysql.sock" -uroot --default-character-set=utf8mb4 "$@"; }
sql <<'SQL'
CREATE DATABASE prepaid CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci;
CREATE USER 'prepaid'@'127.0.0.1' IDENTIFIED BY 'prepaid';
GRANT ALL ON prepaid.* TO 'prepaid'@'127.0.0.1';
SQL
sql prepaid <"$site/Database/schema.sql"
sql prepaid <"$site/Database/data.sql"

fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$fcgi_port >"$run/fastcgi.log" 2>&1 &
pids+=($!)
listening $fcgi_port

mkdir -p "$run/nginx"
cat >"$run/nginx/nginx.conf" <<CONF
worker_processes 1;
pid $run/nginx/nginx.pid;
error_log $run/nginx/error.log;
events { worker_connections 64; }
http {
  access_log off;
  client_body_temp_path $run/nginx/body;
  fastcgi_temp_path $run/nginx/fastcgi;
  proxy_temp_path $run/nginx/proxy;
  uwsgi_temp_path $run/nginx/uwsgi;
  scgi_temp_path $run/nginx/scgi;
  client_body_buffer_size 1m;
  fastcgi_max_temp_file_size 0;
  server {
    listen 127.0.0.1:$port;
    root $site;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:$fcgi_port;
    }
  }
}
CONF
nginx -p "$run/nginx" -e "$run/nginx/error.log" -c "$run/nginx/nginx.conf" -g 'daemon off;' &
pids+=($!)
listening "$port"

echo "Back office: http://127.0.0.1:$port/Prepaid.aspx (Ctrl+C stops it)"
wait -n
echo "a server stopped; logs were in $run" >&2
exit 1
