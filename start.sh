#!/bin/bash
# Builds and starts Pionierprogramm on the current display against the update-server stand-in.
set -e
cd "$(dirname "$0")"
dotnet build src
dotnet build stubs/UpdateServer
mono stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe 8765 stubs/updates &
trap "kill $!" EXIT
export http_proxy=http://127.0.0.1:8765 MONO_IOMAP=all USERNAME="${USERNAME:-$(id -un)}"
sleep 1
mono src/bin/Debug/net48/Pionierprogramm.exe
