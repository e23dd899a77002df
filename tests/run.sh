#!/usr/bin/env bash
# Builds and runs the tests: starts Xvfb when there is no display, and the MariaDB server with the
# schema and settings through scripts/setup.sh.
set -eu
cd "$(dirname "$0")/.."
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :99 -screen 0 1280x800x24 >/dev/null 2>&1 &
  export DISPLAY=:99
fi
bash scripts/setup.sh
export LANG=pt_BR.UTF-8 MONO_IOMAP=all DOTNET_CLI_UI_LANGUAGE=en
dotnet test tests/FalconSup.Tests
