#!/usr/bin/env bash
# Installs what a new machine lacks, builds the program, its stand-ins and its tests, and runs the
# tests under Mono (on the current display, or a virtual one when there is none).
set -euo pipefail
cd "$(dirname "$0")"
packages="mono-devel libmono-sqlite4.0-cil libmono-system-windows-forms4.0-cil libsqlite3-0 xvfb xauth python3-aiosmtpd"
if ! dpkg -s $packages >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y --no-install-recommends $packages
fi
dotnet build stubs/SqlServer/SqlServer.vbproj
dotnet build tests/SmartFPNet.Tests.vbproj
runner="$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export LANG=en_GB.UTF-8 MONO_IOMAP=all
display=""
[ -n "${DISPLAY:-}" ] || display="xvfb-run -a"
$display timeout 1200 mono "$runner" tests/bin/Debug/net48/SmartFPNet.Tests.dll -noshadow -parallel none
