#!/usr/bin/env bash
# Builds the program and the stubs, starts the update server stub (and a second one that offers a
# newer Update Assistent), lays the sample WWS folder and runs the tests under Mono (with Xvfb
# where there is no DISPLAY).
set -euo pipefail
cd "$(dirname "$0")"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" bash "$0" "$@"
fi
# Restored before the stub's proxy is set, which would stand between NuGet and its registry.
dotnet restore tests/UpdateAssistent.Tests -v q >/dev/null
source stubs/stub-env.sh
start_stub 18443
start_stub 18444 neu71
export http_proxy="http://127.0.0.1:18443" no_proxy= STUB_NEU71_PROXY="http://127.0.0.1:18444"
lay_wws "$STUB_RUN/WWS"
export WWS_VORLAGE="$STUB_RUN/WWS"
dotnet test tests/UpdateAssistent.Tests "$@"
