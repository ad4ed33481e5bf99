#!/usr/bin/env bash
# Builds, starts the update server stub, lays a fresh copy of the sample WWS folder with the built
# program in it and runs the program there with the switches given. STUB_SWITCHES=neu71 makes the
# stub offer a newer Update Assistent.
set -euo pipefail
cd "$(dirname "$0")"
source stubs/stub-env.sh
start_stub "${STUB_PORT:-18443}" ${STUB_SWITCHES:-}
export http_proxy="http://127.0.0.1:${STUB_PORT:-18443}" no_proxy=
lay_wws "$STUB_RUN/WWS"
echo "WWS folder: $STUB_RUN/WWS"
cd "$STUB_RUN/WWS"
if [ -z "${DISPLAY:-}" ]; then
  xvfb-run -a -s "-screen 0 1280x1024x24" mono UpdateAssistent.exe "$@"
else
  mono UpdateAssistent.exe "$@"
fi
