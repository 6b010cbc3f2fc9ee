#!/usr/bin/env bash
# Installs what is missing, builds, starts the local PostgreSQL and starts the program, on the
# display or under Xvfb when there is none. Arguments are handed to the program.
set -euo pipefail
cd "$(dirname "$0")/.."
bash scripts/setup.sh
source scripts/pg.sh
export PATH="$PWD/stubs:$PATH"
mkdir -p "$HOME/Desktop"
exe=src/bin/Debug/net48/dorneRo.exe
if [ -n "${DISPLAY:-}" ]; then
    mono "$exe" "$@"
else
    xvfb-run -a -s "-screen 0 1280x1024x24" mono "$exe" "$@"
fi
