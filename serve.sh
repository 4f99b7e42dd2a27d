#!/usr/bin/env bash
# Starts the shop on http://127.0.0.1:$PORT/ (default 8080): builds it (unless SKIP_BUILD is set),
# makes the database from App_Data/MelriTec.sql when it is missing, and serves the site folder
# ($WEB, default web/) through fastcgi-mono-server4 behind nginx. Stops on Ctrl-C or SIGTERM.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080}
WEB=$(realpath "${WEB:-web}")
if [ -z "${SKIP_BUILD:-}" ]; then
	dotnet build MelriTec.slnx -nologo -v q
fi
[ -f "$WEB/App_Data/MelriTec.db" ] || sqlite3 "$WEB/App_Data/MelriTec.db" < "$WEB/App_Data/MelriTec.sql"
RUN=$(mktemp -d)
cat > "$RUN/nginx.conf" <<CONF
user root;
worker_processes 1;
pid $RUN/nginx.pid;
error_log $RUN/nginx.log;
events { worker_connections 256; }
http {
	access_log off;
	client_max_body_size 20m;
	client_body_temp_path $RUN/body;
	fastcgi_temp_path $RUN/fastcgi;
	proxy_temp_path $RUN/proxy;
	uwsgi_temp_path $RUN/uwsgi;
	scgi_temp_path $RUN/scgi;
	server {
		listen 127.0.0.1:$PORT;
		charset utf-8;
		root $WEB;
		location / {
			include /etc/nginx/fastcgi_params;
			fastcgi_index Default.aspx;
			fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
			fastcgi_param PATH_INFO "";
			fastcgi_pass unix:$RUN/fastcgi.sock;
		}
	}
}
CONF
trap 'kill $(jobs -p) 2>/dev/null; rm -rf "$RUN"' EXIT
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$WEB" /socket=unix /filename="$RUN/fastcgi.sock" /loglevels=Error &
nginx -c "$RUN/nginx.conf" -g 'daemon off;' &
wait -n
