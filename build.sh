#!/usr/bin/env bash
# Builds everything (the program, the stand-ins in stubs/, the WPF libraries and the tests) and
# runs the tests under Mono and Xvfb. Usage: ./build.sh
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p stubs/Kernel32/bin
gcc -shared -fPIC -Wall -o stubs/Kernel32/bin/libsdkernel32.so stubs/Kernel32/kernel32.c
dotnet build DataStudio.slnx -c Release
packages="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"
out=tests/DataAnalisys.Tests/bin/Release/net48
cp "$packages"/xunit.runner.console/2.9.3/tools/net48/* "$out"/
cd "$out"
# The tests keep their settings (user.config) apart from the user's own.
export XDG_DATA_HOME="$(mktemp -d)"
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1600x1000x24" mono xunit.console.exe DataAnalisys.Tests.dll -parallel none -noshadow
