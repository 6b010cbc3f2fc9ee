#!/usr/bin/env bash
# Installs what is missing, builds, starts the local PostgreSQL and runs all the tests under Xvfb,
# in a new empty home folder (with a Desktop), with the program's data folders beside the test build
# emptied and a new empty test database.
set -euo pipefail
cd "$(dirname "$0")/.."
bash scripts/setup.sh
export PG_DB=dornero_test
source scripts/pg.sh
echo 'DROP DATABASE IF EXISTS :"db"' | pgsql
echo 'CREATE DATABASE :"db"' | pgsql
rm -rf tests/bin/Debug/net48/{setting,log,TriggerFiles}
runner=$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
export HOME=$(mktemp -d) PATH="$PWD/stubs:$PATH"
mkdir -p "$HOME/Desktop"
export TEST_PG_HOST=127.0.0.1 TEST_PG_PORT=$PG_PORT TEST_PG_USER=$PG_USER \
       TEST_PG_PASSWORD=$PG_PASSWORD TEST_PG_DB=$PG_DB
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" tests/bin/Debug/net48/Tests.dll \
    -noshadow -parallel none "$@"
