#!/usr/bin/env bash
# Installs what a new machine lacks, starts the SQL Server stand-in, builds, and runs the tests.
set -euo pipefail
cd "$(dirname "$0")"
command -v mono >/dev/null && command -v xvfb-run >/dev/null ||
  { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth postgresql-15 >/dev/null; }
bash stubs/start.sh
dotnet build example -v q -nologo
dotnet build tests -v q -nologo
timeout 300 xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/NEGPersonal.Tests.dll
