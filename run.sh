#!/bin/bash
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj
mkdir -p run /tmp/cydetec-mail
PATH="$PWD/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:9000 > run/mono.log 2>&1 &
echo $! > run/mono.pid
nginx -p "$PWD/run/" -c "$PWD/nginx.conf"
echo http://127.0.0.1:8080/CydeTec/Login.aspx
[ "$1" = test ] || exit 0
trap 'kill $(cat run/mono.pid run/nginx.pid)' EXIT
curl -sf --retry 60 --retry-delay 2 --retry-connrefused -o /dev/null http://127.0.0.1:8080/CydeTec/Login.aspx
dotnet test tests
