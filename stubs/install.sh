#!/usr/bin/env bash
# Installs, from Debian's packages, what the program and its stand-ins need beside the .NET SDK:
# Mono to run it, Xvfb for a display, unixODBC with the PostgreSQL driver and server behind the
# Informix stand-in, gcc to build that driver, and x11-utils for the viewer stand-ins.
set -euo pipefail
packages="mono-complete xvfb unixodbc unixodbc-dev odbc-postgresql postgresql gcc x11-utils python3"
missing=""
for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi
