#!/usr/bin/env bash
# Builds the native stand-ins into stubs/bin and runs the command given with them: libkernel32.so
# (kernel32's Sleep) on LD_LIBRARY_PATH, libserialline.so (the serial line on a pty) by LD_PRELOAD.
set -e
here=$(cd "$(dirname "$0")" && pwd)
mkdir -p "$here/bin"
gcc -shared -fPIC -o "$here/bin/libkernel32.so" "$here/kernel32.c"
gcc -shared -fPIC -o "$here/bin/libserialline.so" "$here/serialline.c" -ldl
export LD_LIBRARY_PATH="$here/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export LD_PRELOAD="$here/bin/libserialline.so"
exec "$@"
