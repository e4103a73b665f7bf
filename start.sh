#!/usr/bin/env bash
# Serves src/ at http://127.0.0.1:${PORT:-8080}/: fastcgi-mono-server4 behind nginx.
# Build first (see README). Both servers end when this script ends.
set -e
root="$(cd "$(dirname "$0")" && pwd)"
port="${PORT:-8080}"
run="$(mktemp -d)"
fastcgi-mono-server4 /applications=/:"$root/src/" /socket=unix:"$run/mono.sock" &
mono_pid=$!
sed -e "s|@PORT@|$port|g" -e "s|@RUN@|$run|g" -e "s|@USER@|$(id -un)|g" "$root/nginx.conf" > "$run/nginx.conf"
nginx -p "$run" -c "$run/nginx.conf" -g 'daemon off;' &
nginx_pid=$!
trap 'kill $nginx_pid $mono_pid 2>/dev/null; wait; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
echo "Serving http://127.0.0.1:$port/error/recordnotfound.aspx"
wait -n
