#!/bin/bash
# Runs the site at http://127.0.0.1:8080/Admin/login.aspx: the SQL Server stand-in (port 1433),
# fastcgi-mono-server4 (port 9000) and nginx (port 8080). Logs and pids go to .run/.
# ./start.sh [extra.sql ...]               stays in the foreground, Ctrl-C stops all
# ./start.sh --background [extra.sql ...]  returns once all is up; ./start.sh stop stops it
root=$(cd "$(dirname "$0")" && pwd); run=$root/.run
stop() { # kills each recorded process group and waits (up to 10 s) until it is gone
	for f in "$run"/*.pid; do
		[ -f "$f" ] || continue; p=$(cat "$f"); rm -f "$f"; kill -- -"$p" 2>/dev/null
		for i in $(seq 50); do kill -0 -- -"$p" 2>/dev/null || break; sleep 0.2; done
	done
}
[ "$1" = stop ] && { stop; exit 0; }
bg=; [ "$1" = --background ] && { bg=1; shift; }
sql=("$root/src/App_Data/schema.sql" "$root/src/App_Data/seed.sql")
for f in "$@"; do sql+=("$(realpath "$f")"); done
cd "$root" || exit 1
mkdir -p "$run/tmp"
dotnet build src/App.vbproj && dotnet build stubs/sqlserver -c Release || exit 1

start() { # name command...: runs in its own process group, pid in .run/name.pid
	local n=$1; shift
	setsid "$@" >"$run/$n.log" 2>&1 </dev/null & echo $! >"$run/$n.pid"
}
wait_for() { # name test...
	local n=$1; shift
	for i in $(seq 600); do "$@" 2>/dev/null && return; kill -0 "$(cat "$run/$n.pid")" 2>/dev/null || break; sleep 0.5; done
	echo "$n did not start, see $run/$n.log"; stop; exit 1
}
port() { (exec 3<>/dev/tcp/127.0.0.1/$1); }

start sqlserver dotnet run --no-build --project stubs/sqlserver -c Release -- 1433 "${sql[@]}"
wait_for sqlserver grep -q "listening on 127.0.0.1:1433" "$run/sqlserver.log"

PATH=$root/stubs:$PATH MONO_IOMAP=all start mono fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000
wait_for mono port 9000

cat >"$run/nginx.conf" <<EOF
daemon off;
pid $run/tmp/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
	include /etc/nginx/mime.types;
	access_log $run/nginx-access.log;
	client_body_temp_path $run/tmp/body;
	fastcgi_temp_path $run/tmp/fastcgi;
	proxy_temp_path $run/tmp/proxy;
	uwsgi_temp_path $run/tmp/uwsgi;
	scgi_temp_path $run/tmp/scgi;
	server {
		listen 127.0.0.1:8080;
		root $root/src;
		location ~ \.(aspx|axd|ashx|asmx)\$ {
			fastcgi_pass 127.0.0.1:9000;
			include /etc/nginx/fastcgi_params;
			fastcgi_param PATH_INFO "";
			fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
		}
	}
}
EOF
start nginx nginx -e "$run/nginx-error.log" -c "$run/nginx.conf"
wait_for nginx curl -s -o /dev/null http://127.0.0.1:8080/

echo "Site: http://127.0.0.1:8080/Admin/login.aspx"
[ -n "$bg" ] && exit 0
trap 'stop; exit 0' INT TERM
wait -n
stop
