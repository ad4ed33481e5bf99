#!/usr/bin/env bash
# Builds if needed, lays a fresh folder with the built program and starts it with the switches given.
set -euo pipefail
cd "$(dirname "$0")"
[ -f src/bin/Debug/net48/UpdateAssistent.exe ] || dotnet build src/UpdateAssistent.vbproj >/dev/null
run=$(mktemp -d /tmp/wws.XXXXXX)
cp src/bin/Debug/net48/* "$run/"
echo "WWS folder: $run"
cd "$run"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono UpdateAssistent.exe "$@"
fi
exec mono UpdateAssistent.exe "$@"
