#!/usr/bin/env bash
# Runs a command with the serial stand-ins up: a virtual serial pair made by socat, the pty shim
# (LD_PRELOAD, so Mono's SerialPort can open a pty) and the device stand-in on the far end.
# The terminal's end is $UTERMIAL_PORT; the device keeps downloaded files in $UTERMIAL_STORE.
# Usage: stubs/with-serial.sh COMMAND...
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
work=$(mktemp -d /tmp/utermial.XXXXXX)
trap 'kill ${device:-} ${pair:-} 2>/dev/null || true; rm -rf "$work"' EXIT
export UTERMIAL_PORT=$work/ttyV0 UTERMIAL_STORE=$work
gcc -shared -fPIC -o "$work/ptyshim.so" "$here/ptyshim.c" -ldl
socat pty,raw,echo=0,link="$work/ttyV0" pty,raw,echo=0,link="$work/ttyV1" &
pair=$!
for _ in $(seq 50); do [ -e "$work/ttyV1" ] && break; sleep 0.1; done
python3 "$here/device.py" "$work/ttyV1" "$work" &
device=$!
for _ in $(seq 50); do [ -e "$work/ready" ] && break; sleep 0.1; done
echo "serial stand-ins up: the terminal's port is $UTERMIAL_PORT"
LD_PRELOAD=$work/ptyshim.so "$@"
