#!/bin/bash
# Starts the travel reservation web site on this machine: the SQL Server stand-in with the site's
# schema (src/Starts/Mitetor/Database/*.sql) unless something already listens on its port,
# fastcgi-mono-server4 serving the site root src/Starts/Mitetor/User, and nginx in front of it.
# Everything listens on 127.0.0.1.
#   start.sh [--port 8080] [--fcgi-port 9090] [--sql-port 14330] [--db Mitetor] [--run DIR]
#   start.sh stop [--run DIR]
# Run state (pids, nginx config and logs, the stand-in's data) goes to DIR (default /tmp/mitetor-web).
set -e
here=$(cd "$(dirname "$0")" && pwd)
repo=$(cd "$here/../../../.." && pwd)
site="$repo/src/Starts/Mitetor/User"
port=8080; fcgi=9090; sqlport=14330; db=Mitetor; run=/tmp/mitetor-web; cmd=start
while [ $# -gt 0 ]; do
  case "$1" in
    stop) cmd=stop ;;
    --port) port=$2; shift ;;
    --fcgi-port) fcgi=$2; shift ;;
    --sql-port) sqlport=$2; shift ;;
    --db) db=$2; shift ;;
    --run) run=$2; shift ;;
    *) echo "unknown argument $1" >&2; exit 2 ;;
  esac
  shift
done
mkdir -p "$run"
stop_one() { [ -f "$run/$1.pid" ] && kill "$(cat "$run/$1.pid")" 2>/dev/null; rm -f "$run/$1.pid"; }
if [ $cmd = stop ]; then
  stop_one nginx; stop_one fastcgi; stop_one sqlserver; exit 0
fi
listening() { (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null; }
wait_port() { for i in $(seq 1 300); do listening $1 && return 0; sleep 0.1; done; echo "nothing listens on $1" >&2; return 1; }

[ -f "$site/bin/Starts.Mitetor.dll" ] || dotnet build "$repo/src/Starts/Mitetor/Mitetor.Web.csproj" -c Release -v q -nologo

if ! listening $sqlport; then
  dll="$repo/stubs/SqlServer/bin/Release/net10.0/SqlServer.dll"
  [ -f "$dll" ] || dotnet build "$repo/stubs/SqlServer/SqlServer.csproj" -c Release -v q -nologo
  mkdir -p "$run/data"
  nohup dotnet "$dll" --port $sqlport --data "$run/data" --schema "$repo/src/Starts/Mitetor/Database" \
    --user sa --password StandIn-1 >"$run/sqlserver.log" 2>&1 &
  echo $! >"$run/sqlserver.pid"
  wait_port $sqlport
fi

# The site reads its connection string from web.config unless this variable is set.
export MITETOR_CONNECTION_STRING="Data Source=127.0.0.1,$sqlport;Initial Catalog=$db;User ID=sa;Password=StandIn-1"
# Compiled pages go to a temporary folder of this run: instances started from the same site root
# (tests in parallel, a second start) would otherwise share and delete each other's in /tmp.
mkdir -p "$run/tmp"
TMPDIR="$run/tmp" nohup fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$fcgi >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/fastcgi.pid"
wait_port $fcgi

mkdir -p "$run/nginx"
cat >"$run/nginx/nginx.conf" <<CONF
pid $run/nginx/nginx.pid;
error_log $run/nginx/error.log;
events { worker_connections 64; }
http {
  access_log $run/nginx/access.log;
  client_body_temp_path $run/nginx/body;
  fastcgi_temp_path $run/nginx/fastcgi;
  proxy_temp_path $run/nginx/proxy;
  server {
    listen 127.0.0.1:$port;
    root $site;
    location / {
      # a folder URL serves the folder's index.aspx (a facility folder /Hotel/NNNN/ through SitePathProvider)
      rewrite ^(.*/)\$ \$1index.aspx last;
      fastcgi_pass 127.0.0.1:$fcgi;
      include /etc/nginx/fastcgi_params;
      # the Host the browser sent, port included (fastcgi_params passes \$host): the server's redirects keep it
      fastcgi_param HTTP_HOST \$http_host;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
nohup nginx -p "$run/nginx" -c "$run/nginx/nginx.conf" -g 'daemon off;' >"$run/nginx/stdout.log" 2>&1 &
echo $! >"$run/nginx.pid"
wait_port $port
echo "site: http://127.0.0.1:$port/Hotel/index.aspx (database $db on 127.0.0.1,$sqlport)"
