#!/bin/bash
# Starts the site on 127.0.0.1: fastcgi-mono-server4 behind nginx, whose sign-in (stubs/accounts)
# stands in for Windows sign-in. "bash start.sh stop" stops it. PORT (8080), SITE (the site's folder,
# src) and RUN (its pid, log and configuration files, run) may be set.
cd "$(dirname "$0")"
PORT=${PORT:-8080} SITE=$(realpath "${SITE:-src}") RUN=$(realpath -m "${RUN:-run}")
if [ "$1" = stop ]; then
  for pid in "$RUN"/*.pid; do [ -f "$pid" ] && kill "$(cat "$pid")"; rm -f "$pid"; done
  exit 0
fi
[ -f "$RUN/nginx.pid" ] && kill -0 "$(cat "$RUN/nginx.pid")" 2>/dev/null && { echo "The site runs already; \"bash start.sh stop\" stops it." >&2; exit 1; }
[ -f src/bin/App.dll ] || dotnet build src/App.vbproj || exit 1
mkdir -p "$RUN"
cat > "$RUN/nginx.conf" <<CONF
daemon off;
user root;
pid $RUN/nginx-master.pid;
error_log $RUN/nginx.log;
events {}
http {
  access_log off;
  client_body_temp_path $RUN;
  server {
    listen 127.0.0.1:$PORT;
    root $SITE;
    location / {
      auth_basic "Admin";
      auth_basic_user_file $PWD/stubs/accounts;
      fastcgi_pass 127.0.0.1:$((PORT + 1));
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
PATH=$PWD/stubs:$PATH MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$SITE"/ /socket=tcp:127.0.0.1:$((PORT + 1)) > "$RUN/fastcgi.log" 2>&1 &
echo $! > "$RUN/fastcgi.pid"
nginx -c "$RUN/nginx.conf" >> "$RUN/nginx.log" 2>&1 &
echo $! > "$RUN/nginx.pid"
until curl -sf -o /dev/null -u admin:admin "http://127.0.0.1:$PORT/error/nonsecurityadmin.aspx"; do
  kill -0 "$(cat "$RUN/fastcgi.pid")" && kill -0 "$(cat "$RUN/nginx.pid")" || { echo "The site did not start: see $RUN/fastcgi.log and $RUN/nginx.log" >&2; RUN=$RUN bash "$0" stop; exit 1; }
  sleep 1
done
echo "Site: http://127.0.0.1:$PORT/default.aspx"
echo "Sign in as admin/admin (security administrator) or user/user (without the role)."
