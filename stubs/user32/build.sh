#!/bin/sh
# Builds the native user32 stand-in (user32.c) into the folder $1 (the exe's folder) under both
# names Mono probes there: user32.dll (DllImport) and libuser32.so (VB Declare ... Lib "user32").
set -e
out="${1:?usage: build.sh OUTPUT_DIR}"
here="$(cd "$(dirname "$0")" && pwd)"
mkdir -p "$out"
gcc -shared -fPIC -O2 -Wall -Wextra -fvisibility=hidden -o "$out/user32.dll" "$here/user32.c" -lX11 -lpthread
cp "$out/user32.dll" "$out/libuser32.so"
