#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Xvfb, with a registry and a home
# folder of their own seeded by the Windows host stand-in.
set -e
cd "$(dirname "$0")"
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
dotnet build -nologo -v q InfBlocker.Tests.vbproj
run=$(mktemp -d)
mkdir -p "$run/home"
export MONO_REGISTRY_PATH=$run/reg MONO_IOMAP=all HOME=$run/home
bash ../stubs/windows-host.sh bin/Debug/net48
xvfb-run -a mono "$runner" bin/Debug/net48/InfBlocker.Tests.dll -parallel none -noshadow "$@"
