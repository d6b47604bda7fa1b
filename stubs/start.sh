#!/usr/bin/env bash
# Starts the program as its users run it, against the stand-ins: builds it, starts the stand-in
# server (stubs/Informix) and the stand-in update page (stubs/UpdateSite), puts the host-program
# stand-ins (stubs/host) on PATH, and runs it under Mono on the current DISPLAY, or on Xvfb :90
# when there is none. Run as root on Debian 12.
set -euo pipefail
top="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
cd "$top"
bash stubs/install.sh
bash stubs/Informix/setup.sh
dotnet build src/CUEImport.vbproj -nologo -v q -clp:ErrorsOnly
if [ -z "${DISPLAY:-}" ]; then
  pgrep -f "Xvfb :90" >/dev/null || { Xvfb :90 -screen 0 1280x1024x24 >/dev/null 2>&1 & sleep 1; }
  export DISPLAY=:90
  echo "Running on Xvfb display :90"
fi
pgrep -f "UpdateSite/serve.py" >/dev/null || { python3 stubs/UpdateSite/serve.py 8765 >/dev/null 2>&1 & }
cd src/bin/Debug/net48
PATH="$top/stubs/host:$PATH" http_proxy=http://127.0.0.1:8765 MONO_IOMAP=all exec mono CUEImport.exe
