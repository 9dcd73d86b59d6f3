#!/usr/bin/env bash
# Installs what a fresh Debian machine needs beside the .NET SDK: Mono, Xvfb and GDI+ to run the
# program and its tests, gcc for the native stand-in in stubs/Kernel32 (build.sh), and iproute2
# for the network namespaces the WiFi tests make (ip netns) for the module scan.
set -euo pipefail
apt-get update
DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel xvfb xauth libgdiplus gcc iproute2
# fonts-liberation: the fonts the AI Analyst's PDF export uses for Arial and Courier New
DEBIAN_FRONTEND=noninteractive apt-get install -y fonts-liberation
