#!/usr/bin/env bash
# Installs what a new machine lacks (Mono, Xvfb, a C compiler for the main program's stand-in),
# builds both parts and the example, and runs all their tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
missing=""
command -v mono >/dev/null || missing="$missing mono-complete"
command -v xvfb-run >/dev/null || missing="$missing xvfb xauth"
command -v cc >/dev/null || missing="$missing gcc"
if [ -n "$missing" ]; then
    sudo=""; [ "$(id -u)" = 0 ] || sudo=sudo
    $sudo apt-get update
    DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y $missing
fi
for project in 001_AutoUpdate/tests 002_SetSelectPara/tests 002_SetSelectPara/example; do
    dotnet build -c Release "$project"
done
export MONO_IOMAP=all
xvfb-run -a mono 001_AutoUpdate/tests/bin/Release/net48/xunit.console.exe 001_AutoUpdate/tests/bin/Release/net48/AutoUpdate.Tests.dll
xvfb-run -a mono 002_SetSelectPara/tests/bin/Release/net48/xunit.console.exe 002_SetSelectPara/tests/bin/Release/net48/SetSelectPara.Tests.dll
