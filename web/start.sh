#!/usr/bin/env bash
# Starts the services: builds, then fastcgi-mono-server4 behind nginx on 127.0.0.1:$PORT (default 8080).
# Ctrl-C (or SIGTERM) stops both.
set -e
web=$(cd "$(dirname "$0")" && pwd)
port=${PORT:-8080}
dotnet build "$web/../src" -nologo -v q
dotnet build "$web/../stubs/OutsideServices" -nologo -v q
outside=$(sed -n 's#.*key="OutsideServicesURL" value="http://127.0.0.1:\([0-9]*\)/".*#\1#p' "$web/Web.config")
run=$(mktemp -d)
mkdir -p /tmp/teltatra-mail
cat > "$run/nginx.conf" <<CONF
user root;
daemon off;
pid $run/nginx.pid;
error_log stderr;
events {}
http {
  access_log off;
  client_max_body_size 200m;
  server {
    listen 127.0.0.1:$port;
    root $web;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass unix:$run/fastcgi.sock;
    }
  }
}
CONF
MONO_IOMAP=all fastcgi-mono-server4 --applications=/:"$web" --socket=unix --filename="$run/fastcgi.sock" > "$run/fastcgi.log" 2>&1 &
fastcgi=$!
nginx -c "$run/nginx.conf" -p "$run" &
nginx=$!
mono "$web/../stubs/OutsideServices/bin/Debug/net48/OutsideServices.exe" "$outside" &
outsideServices=$!
trap 'kill $nginx $fastcgi $outsideServices 2>/dev/null; wait; rm -rf "$run"; exit 0' INT TERM
echo "Services at http://127.0.0.1:$port/ (Transactions.svc, Feedback.svc, FileTransfer.svc, Configuration.svc, ChecklistProcess.svc, PropertyInspector.svc, ProInspectorJson.svc, TaskManager.svc, ProInspectorJsonV1.svc, ChecklistBasicBinding.svc)"
wait
