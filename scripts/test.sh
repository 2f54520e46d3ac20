#!/usr/bin/env bash
# Builds talneRio and its tests, then runs the tests under Mono against the two sample servers.
set -e
cd "$(dirname "$0")/.."
source scripts/setup.sh
dotnet build tests/talneRio.Tests.vbproj
build_kernel32 tests/bin/Debug/net48
MONO_IOMAP=all mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/talneRio.Tests.dll -noappdomain -parallel none
