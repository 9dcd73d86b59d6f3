#!/usr/bin/env bash
# Builds everything (the program, the stand-ins in stubs/, the WPF libraries and the tests) and
# runs the tests under Mono and Xvfb. Usage: ./build.sh
set -euo pipefail
cd "$(dirname "$0")"
# The native stand-ins (see the README): the kernel32 raw disk calls, the pty shim for Mono's
# SerialPort and the logger device.
mkdir -p stubs/Kernel32/bin stubs/PtyShim/bin stubs/LoggerDevice/bin
gcc -shared -fPIC -Wall -o stubs/Kernel32/bin/libsdkernel32.so stubs/Kernel32/kernel32.c
gcc -shared -fPIC -O2 -o stubs/PtyShim/bin/ptyshim.so stubs/PtyShim/ptyshim.c -ldl
gcc -O2 -o stubs/LoggerDevice/bin/logger-device stubs/LoggerDevice/logger-device.c
dotnet build DataStudio.slnx -c Release
packages="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"
out=tests/DataAnalisys.Tests/bin/Release/net48
cp "$packages"/xunit.runner.console/2.9.3/tools/net48/* "$out"/
# The tests open the logger stand-in's pty through SerialPort, which needs the shim in their process.
export LD_PRELOAD="$PWD/stubs/PtyShim/bin/ptyshim.so"
cd "$out"
# The tests keep their settings (user.config) and Mono's file-dialog state apart from the user's
# own, in a home of their own with a Desktop folder: Mono's file dialog opens there when the folder
# it last showed is gone, and stops at a message when the Desktop is missing.
export HOME="$(mktemp -d)"
export XDG_DATA_HOME="$HOME/.local/share" XDG_CONFIG_HOME="$HOME/.config"
mkdir "$HOME/Desktop"
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1600x1000x24" mono xunit.console.exe DataAnalisys.Tests.dll -parallel none -noshadow
