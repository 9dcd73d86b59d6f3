#!/usr/bin/env bash
# Installs what a fresh Debian machine needs beside the .NET SDK: Mono, Xvfb and GDI+.
set -euo pipefail
apt-get update
DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel xvfb xauth libgdiplus
# The WiFi tests make network namespaces (ip netns) for the module scan.
DEBIAN_FRONTEND=noninteractive apt-get install -y iproute2
