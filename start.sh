#!/bin/bash
# Runs the built program or example NAME under Mono: ./start.sh NAME [args]
cd "$(dirname "$0")"
NAME=$1; shift
export MONO_IOMAP=all
export MONO_EVENTLOG_TYPE=${MONO_EVENTLOG_TYPE:-local:$PWD/eventlog}
if [ -f "$NAME/Web.config" ]; then
  # An ASP.NET part: its web folder served on 127.0.0.1 (port: first argument, else 8080).
  exec mono stubs/AspNetHost/bin/Debug/net48/AspNetHost.exe "$NAME" "${1:-8080}"
fi
EXE="$NAME/bin/Debug/net48/$NAME.exe"
[ -f "$EXE" ] || { echo "$NAME is not built: run ./build.sh" >&2; exit 1; }
exec mono "$EXE" "$@"
