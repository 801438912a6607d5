#!/usr/bin/env bash
# Builds the solution and runs every test. Starts what the tests need when it is not running:
# Xvfb (the forms need a display) and MariaDB with the tests' database and user.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# An Xvfb of its own on the first free display (a socket left behind by a dead server is skipped).
display_file="$(mktemp)"
Xvfb -displayfd 3 -screen 0 1280x1024x24 3>"$display_file" >/dev/null 2>&1 &
xvfb_pid=$!
trap 'kill $xvfb_pid 2>/dev/null || true' EXIT
for _ in $(seq 100); do [ -s "$display_file" ] && break; sleep 0.1; done
export DISPLAY=":$(cat "$display_file")"
if ! mariadb-admin ping >/dev/null 2>&1; then
    service mariadb start >/dev/null
fi
mariadb -e "CREATE DATABASE IF NOT EXISTS saturne_test;
    CREATE USER IF NOT EXISTS 'saturne_test'@'localhost' IDENTIFIED BY 'saturne_test';
    GRANT ALL ON saturne_test.* TO 'saturne_test'@'localhost';"
timeout 1800 dotnet build DWGSearch.sln 2>&1 | tee /tmp/dwgsearch-tests.log
# The tests start from a user with no saved settings: Mono keeps GetSetting's values under $HOME.
HOME="$(mktemp -d)" timeout 1800 dotnet test DWGSearch.sln --no-build 2>&1 | tee -a /tmp/dwgsearch-tests.log
