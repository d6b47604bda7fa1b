#!/usr/bin/env bash
# Builds the program and its tests, starts the stand-in server, and runs the tests under Mono on
# Xvfb. Ends with a line "N passed, N failed". Run as root on Debian 12 (stubs/install.sh
# installs what is missing).
set -euo pipefail
top="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
cd "$top"

bash stubs/install.sh
bash stubs/Informix/setup.sh >/dev/null
dotnet build tests/CUEImport.Tests/CUEImport.Tests.vbproj -nologo -v q -clp:ErrorsOnly

# The tests run as a new user would: a private HOME keeps out the settings and Mono's
# file-dialog folder (~/.mono/mwf_config) that earlier runs or other checkouts left. A folder
# there that no longer exists makes Mono's file dialog stop on a message box.
home=$(mktemp -d)
xvfb=""
trap 'rm -rf "$home"; [ -z "$xvfb" ] || kill $xvfb 2>/dev/null || true' EXIT
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :91 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  xvfb=$!
  export DISPLAY=:91
  sleep 1
fi

runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
out=tests/CUEImport.Tests/bin/Debug/net48
rm -f "${TMPDIR:-/tmp}/cueimport-viewer.log"
set +e
# A run that hangs is stopped after ten minutes; SIGQUIT first has Mono print each thread's stack.
HOME="$home" PATH="$top/tests/host:$PATH" MONO_IOMAP=all timeout -s QUIT -k 30 600 mono "$runner" "$out/CUEImport.Tests.dll" -parallel none -noshadow "$@" | tee /tmp/cueimport-tests.log
status=${PIPESTATUS[0]}
set -e
summary=$(grep -E "Total: [0-9]+" /tmp/cueimport-tests.log | tail -1)
total=$(echo "$summary" | sed -E 's/.*Total: ([0-9]+).*/\1/')
failed=$(echo "$summary" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
errors=$(echo "$summary" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
skipped=$(echo "$summary" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
exit "$status"
