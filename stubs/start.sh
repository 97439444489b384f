#!/usr/bin/env bash
# Starts the program with the stand-ins it needs on a machine without PT5/PT1 hardware:
# builds everything, builds the pty helper (ptyfix), starts DeviceSim with the units and cable
# given as arguments (default: a PT5 on /dev/ttyS_COM1, a USB PT1 and an Ethernet PT1 on
# 127.0.0.1:5025, joined by cable A), points the Ivi.Visa stand-in at the USB unit, and starts the
# program in the folder $POLARITY_HOME (default ./home), where its "C:\Users\..." files are kept.
# Example: bash stubs/start.sh --unit pt5:12:2.20:pty=/dev/ttyS_COM1 --cable B
set -euo pipefail
root="$(cd "$(dirname "$0")/.." && pwd)"
cd "$root"
dotnet build PolarityTesting.slnx -v q -nologo
gcc -shared -fPIC -o stubs/ptyfix/libptyfix.so stubs/ptyfix/ptyfix.c -ldl
if [ $# -eq 0 ]; then
  set -- --unit pt5:12:2.20:pty=/dev/ttyS_COM1 --unit pt1:12:1.3.8:tcp=127.0.0.1:5601 --unit pt1:12:1.3.8:tcp=127.0.0.1:5025 --cable A
fi
# The USB PT1 is the PT1 unit whose address is not on port 5025.
usb="$(printf '%s\n' "$@" | grep -o '^pt1:[^ ]*tcp=127\.0\.0\.1:[0-9]*' | grep -v ':5025$' | head -1 | sed 's/.*tcp=//' || true)"
export VISA_RESOURCES="${VISA_RESOURCES:-${usb:+USB0::0x1234::0xD008::SN0002::INSTR=$usb}}"
mono stubs/DeviceSim/bin/Debug/net48/DeviceSim.exe "$@" &
sim=$!
trap 'kill $sim 2>/dev/null || true' EXIT
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:99
fi
sleep 2
home="${POLARITY_HOME:-$root/home}"
mkdir -p "$home"
cd "$home"
LD_PRELOAD="$root/stubs/ptyfix/libptyfix.so" \
  mono "$root/PolarityTesting/bin/Debug/net48/PolarityTesting.exe"
