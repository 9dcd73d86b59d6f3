#!/usr/bin/env bash
# Installs what a fresh Debian machine needs beside the .NET SDK: Mono, Xvfb and GDI+ to run the
# program and its tests; gcc for the native stand-ins (stubs/Kernel32, stubs/PtyShim,
# stubs/LoggerDevice, built by build.sh); iproute2 for the network namespaces the WiFi tests make
# (ip netns) for the module scan; fonts-liberation, the fonts the AI Analyst's PDF export uses for
# Arial and Courier New.
set -euo pipefail
apt-get update
DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel xvfb xauth libgdiplus gcc libc6-dev iproute2 fonts-liberation
