#!/usr/bin/env bash
# Serves an ASP.NET page folder (002_AutoPoll/src or 003_Read/src) with fastcgi-mono-server4
# behind nginx on 127.0.0.1:PORT, until stopped.   usage: tools/serve-page.sh DIR PORT
set -eu
dir=$(cd "$1" && pwd); port=$2; fport=$((port + 1000))
run=$(mktemp -d /tmp/serve-page.XXXXXX)
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log stderr;
events {}
http {
  access_log off;
  client_body_temp_path $run; fastcgi_temp_path $run; proxy_temp_path $run; uwsgi_temp_path $run; scgi_temp_path $run;
  server {
    listen 127.0.0.1:$port;
    root $dir;
    index WebForm1.aspx;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$fport;
    }
  }
}
CONF
fastcgi-mono-server4 /applications=/:"$dir" /socket=tcp:127.0.0.1:$fport &
fcgi=$!
nginx -c "$run/nginx.conf" &
web=$!
trap 'kill $fcgi $web 2>/dev/null; rm -rf "$run"' EXIT
echo "Serving $dir at http://127.0.0.1:$port/WebForm1.aspx"
wait -n
