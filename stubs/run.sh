#!/usr/bin/env bash
# The start command with the stand-ins from stubs/: builds the program and the stand-ins, creates
# the Run key that Windows always has, starts the service stand-in (it prints the emails it
# "sends" and the activity it gets) and runs the program with mono.
# `bash stubs/run.sh test` runs the tests instead, in a registry of their own.
set -eu
cd "$(dirname "$0")/.."
gcc -shared -fPIC -o stubs/libuser32.so stubs/user32.c -lX11
export LD_LIBRARY_PATH="$PWD/stubs${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
if [ "${1:-}" = test ]; then
  MONO_REGISTRY_PATH=$(mktemp -d) exec dotnet test tests
fi
dotnet build -nologo -v q src/ActivityMonitor.vbproj
dotnet build -nologo -v q stubs/Service/Service.vbproj
mkdir -p "${MONO_REGISTRY_PATH:-$HOME/.mono/registry}/CurrentUser/software/microsoft/windows/currentversion/run"
url=$(sed -n 's|.*<value>\(http[^<]*\)</value>.*|\1|p' src/App.config)
mono stubs/Service/bin/Debug/net48/Service.exe "$url" &
trap 'kill $!' EXIT
mono src/bin/Debug/net48/ActivityMonitor.exe
