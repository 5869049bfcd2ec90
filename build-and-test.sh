#!/usr/bin/env bash
# Installs what the project needs, builds both apps, starts MariaDB and both apps, runs every test
# against them and stops what it started. Exits non-zero when a test fails.
source "$(dirname "$0")/scripts/common.sh"
install_packages
build
start_database
start_app vb "$VB_WEBROOT" "$VB_PORT" "$VB_FASTCGI_PORT"
start_app cs "$CS_WEBROOT" "$CS_PORT" "$CS_FASTCGI_PORT"
status=0
dotnet test "$ROOT/001_MvcScheduleTestAppVB/tests" || status=1
dotnet test "$ROOT/002_MvcScheduleTestAppCSControllers/tests" || status=1
exit $status
