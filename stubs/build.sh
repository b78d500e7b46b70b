#!/usr/bin/env bash
# Builds the stand-ins in this folder: the three libraries and the game client moac.
set -e
cd "$(dirname "$0")"
for lib in user32 kernel32 dwmapi; do gcc -shared -fPIC -O2 -o "lib$lib.so" "$lib.c"; done
gcc -O2 -o moac moac.c
