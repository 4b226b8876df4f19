#!/usr/bin/env bash
# Serves Default.aspx on http://127.0.0.1:8080/ in the foreground (Ctrl-C stops it): the built
# parts go into bin/, Debian's FastCGI ASP.NET server runs the page on 127.0.0.1:9000, and nginx
# (nginx.conf) hands it the requests.
set -eu
cd "$(dirname "$0")"
if ! command -v fastcgi-mono-server4 >/dev/null || ! command -v nginx >/dev/null; then
	apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-fastcgi-server4 nginx-light
fi
mkdir -p bin obj/nginx
for part in 003 012 015 016 017; do cp ../../${part}_InfragisticsWebUI/src/bin/Debug/net48/*.dll bin/; done
fastcgi-mono-server4 /applications=/:"$PWD" /socket=tcp:127.0.0.1:9000 &
trap 'kill $!' EXIT
echo "http://127.0.0.1:8080/"
nginx -p "$PWD/" -c nginx.conf -e stderr
