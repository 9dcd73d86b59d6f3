#!/usr/bin/env bash
# Installs what a fresh Debian machine needs beside the .NET SDK: Mono, Xvfb and GDI+.
set -euo pipefail
apt-get update
DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel xvfb xauth libgdiplus
# gcc builds the native stand-in in stubs/Kernel32 (build.sh)
DEBIAN_FRONTEND=noninteractive apt-get install -y gcc
# fonts-liberation: the fonts the AI Analyst's PDF export uses for Arial and Courier New
DEBIAN_FRONTEND=noninteractive apt-get install -y fonts-liberation
