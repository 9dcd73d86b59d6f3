#!/usr/bin/env bash
# Installs what a fresh Debian machine needs beside the .NET SDK: Mono, Xvfb and GDI+.
set -euo pipefail
apt-get update
DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel xvfb xauth libgdiplus
# gcc builds the native stand-ins (stubs/PtyShim, stubs/LoggerDevice).
DEBIAN_FRONTEND=noninteractive apt-get install -y gcc libc6-dev
