#!/bin/bash
# Stand-in for the receipt printer, a device these machines lack: listens on 127.0.0.1:9100 and on a
# serial line (a pseudo-terminal at $PRINTER_DIR/ttyS0) and appends every byte it receives to
# $PRINTER_DIR/tcp.bin and $PRINTER_DIR/serial.bin. Read them back with xxd. Stop it with Ctrl-C.
dir=${PRINTER_DIR:-/tmp/easyprn-printer}
mkdir -p "$dir"
gcc -shared -fPIC -o "$(dirname "$0")/modemlines.so" "$(dirname "$0")/modemlines.c" -ldl || exit 1
trap 'kill $(jobs -p) 2>/dev/null' EXIT
socat -u TCP-LISTEN:9100,bind=127.0.0.1,reuseaddr,fork OPEN:"$dir/tcp.bin",creat,append &
socat -u PTY,link="$dir/ttyS0",raw,echo=0,ignoreeof OPEN:"$dir/serial.bin",creat,append &
echo "printer stand-in: TCP 127.0.0.1:9100, serial line $dir/ttyS0, received bytes in $dir"
wait
