#!/usr/bin/env bash
# Builds the program and runs the tests under Mono (with Xvfb where there is no DISPLAY).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" bash "$0" "$@"
fi
dotnet test tests/UpdateAssistent.Tests "$@"
