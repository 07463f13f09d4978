#!/usr/bin/env bash
# Stand-in for the serial line: runs the command given with a pseudo-terminal pair up, one end
# linked as ./COM1 (the port Form1 finds) and the other as ./DEVICE (where device.py writes),
# with modemlines.c preloaded so that Mono can open the pty as a serial port; stops socat after.
# Usage: stubs/serial.sh COMMAND [ARGS...]
here=$(cd "$(dirname "$0")" && pwd)
lib=$(mktemp -d)/modemlines.so
gcc -shared -fPIC -O2 -o "$lib" "$here/modemlines.c" -ldl || exit 1
rm -f COM1 DEVICE
socat pty,link=COM1,raw,echo=0 pty,link=DEVICE,raw,echo=0 &
socat=$!
while [ ! -e COM1 ] || [ ! -e DEVICE ]; do sleep 0.1; done
# Both ends are held open here, so that socat goes on when the program or the device closes one.
exec 3<>COM1 4<>DEVICE
export SERIAL_DEVICE=$PWD/DEVICE PATH=$here:$PATH
LD_PRELOAD=$lib "$@"
rc=$?
exec 3>&- 4>&-
kill $socat
rm -rf "$(dirname "$lib")"
exit $rc
