#!/usr/bin/env bash
# Builds talneRio and opens its window on the two sample servers (on Xvfb :99 when no DISPLAY is set).
set -e
cd "$(dirname "$0")/.."
source scripts/setup.sh
dotnet build src/talneRio.vbproj
build_kernel32 src/bin/Debug/net48
cd src/bin/Debug/net48
MONO_IOMAP=all exec mono talneRio.exe
