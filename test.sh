#!/bin/bash
# Installs what is missing, builds everything and runs the tests (inside Xvfb) against the update-server stand-in.
set -e
cd "$(dirname "$0")"
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb xauth
fi
dotnet build stubs/UpdateServer
dotnet build tests
mono stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe 8765 stubs/updates &
trap "kill $!" EXIT
export http_proxy=http://127.0.0.1:8765 MONO_IOMAP=all
sleep 1
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.16.3/tools/nunit3-console.exe" tests/bin/Debug/net48/Pionierprogramm.Tests.dll --noresult
