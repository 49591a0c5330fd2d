#!/usr/bin/env bash
# Builds and serves the example site on http://127.0.0.1:${PORT:-8080}/ (Default.aspx, SaveBody.aspx)
# through Debian's mono-fastcgi-server4 and nginx. Stop it with Ctrl-C.
set -euo pipefail
SITE="$(cd "$(dirname "$0")" && pwd)"
PORT="${PORT:-8080}" FASTCGI="${FASTCGI:-9000}"
dotnet build "$SITE/ExampleWeb.vbproj" -v quiet -nologo
mkdir -p "$SITE/App_Data"
RUN="$(mktemp -d)"
sed "s|PREFIX|$RUN|g; s|PORT|$PORT|; s|FASTCGI|$FASTCGI|; s|SITE|$SITE|" "$SITE/nginx.conf" > "$RUN/nginx.conf"
export MONO_IOMAP=all TZDIR="$SITE/../../stubs/TimeZones"
fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:$FASTCGI &
FASTCGI_PID=$!
nginx -c "$RUN/nginx.conf" &
NGINX_PID=$!
trap 'kill $FASTCGI_PID $NGINX_PID 2>/dev/null' EXIT INT TERM
wait
