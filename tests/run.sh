#!/usr/bin/env bash
# Builds everything and runs every test under Mono: the form tests on an Xvfb display, the serial
# tests over socat ptys with the ptyfix helper preloaded, and the mDNS discovery tests inside a
# network namespace of their own (stubs/netns-run.sh, needs root).
set -euo pipefail
root="$(cd "$(dirname "$0")/.." && pwd)"
cd "$root"
dotnet build PolarityTesting.slnx -nologo -v q
gcc -shared -fPIC -o stubs/ptyfix/libptyfix.so stubs/ptyfix/ptyfix.c -ldl
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :98 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  xvfb=$!
  trap 'kill $xvfb 2>/dev/null || true' EXIT
  export DISPLAY=:98
  sleep 1
fi
export LD_PRELOAD="$root/stubs/ptyfix/libptyfix.so"
dotnet test PolarityTesting.slnx --no-build --filter "Category!=Discovery"
bash stubs/netns-run.sh dotnet test tests/CommunicationsLib.Tests --no-build --filter Category=Discovery
