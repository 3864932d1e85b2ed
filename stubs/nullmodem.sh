#!/usr/bin/env bash
# Stand-in for a null-modem cable and the device at its far end: these machines have no serial port.
#   nullmodem.sh COMn   makes a pty pair in the current folder (until it is stopped): COMn, which the
#                       program opens as its port, and COMn.peer, the far end to read and write.
#   nullmodem.sh        only builds ptyshim.so.
# The program runs with LD_PRELOAD=<this folder>/ptyshim.so, without which Mono's SerialPort.Open
# fails on a pty ("Inappropriate ioctl for device").
set -e
here=$(cd "$(dirname "$0")" && pwd)
[ "$here/ptyshim.so" -nt "$here/ptyshim.c" ] || gcc -shared -fPIC -o "$here/ptyshim.so" "$here/ptyshim.c" -ldl
[ $# -eq 0 ] || exec socat pty,raw,echo=0,link="$1" pty,raw,echo=0,link="$1.peer"
