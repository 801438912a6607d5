#!/usr/bin/env bash
# Builds the solution and runs every test. Starts what the tests need when it is not running:
# Xvfb (the forms need a display) and MariaDB with the tests' database and user.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
export DISPLAY="${DISPLAY:-:99}"
if [ ! -e "/tmp/.X11-unix/X${DISPLAY#:}" ]; then
    (Xvfb "$DISPLAY" -screen 0 1280x1024x24 >/dev/null 2>&1 &)
    sleep 2
fi
if ! mariadb-admin ping >/dev/null 2>&1; then
    service mariadb start >/dev/null
fi
mariadb -e "CREATE DATABASE IF NOT EXISTS saturne_test;
    CREATE USER IF NOT EXISTS 'saturne_test'@'localhost' IDENTIFIED BY 'saturne_test';
    GRANT ALL ON saturne_test.* TO 'saturne_test'@'localhost';"
# The tests start from a user with no saved settings (Mono keeps GetSetting's values here).
export MONO_REGISTRY_PATH="$(mktemp -d)"
timeout 1800 dotnet test DWGSearch.sln 2>&1 | tee /tmp/dwgsearch-tests.log
