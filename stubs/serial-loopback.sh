#!/usr/bin/env bash
# Stand-in for a serial device: a loopback port that sends back every byte written to it.
# socat makes a pseudo-terminal and links it as ZT_PORT (default /dev/ttyUSB0), where Mono lists
# serial ports. It also builds stubs/build/ptyserial.so, the LD_PRELOAD library that lets Mono
# open a pseudo-terminal; run the program with LD_PRELOAD set to it.
#   bash stubs/serial-loopback.sh        start the device in the background (it stays up)
#   bash stubs/serial-loopback.sh stop   take it away again
set -e
here=$(cd "$(dirname "$0")" && pwd)
port=${ZT_PORT:-/dev/ttyUSB0}
if [ "${1:-}" = stop ]; then
    pkill -f "socat PTY,link=$port," || true
    for _ in $(seq 50); do [ -e "$port" ] || exit 0; sleep 0.1; done
    exit 1
fi
mkdir -p "$here/build"
if [ ! -f "$here/build/ptyserial.so" ] || [ "$here/ptyserial.c" -nt "$here/build/ptyserial.so" ]; then
    gcc -shared -fPIC -O2 -o "$here/build/ptyserial.so" "$here/ptyserial.c" -ldl
fi
pgrep -f "socat PTY,link=$port," >/dev/null && exit 0
setsid socat "PTY,link=$port,raw,echo=0" EXEC:cat </dev/null >/dev/null 2>&1 &
for _ in $(seq 50); do [ -e "$port" ] && exit 0; sleep 0.1; done
echo "serial-loopback: $port did not appear" >&2
exit 1
