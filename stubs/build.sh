#!/usr/bin/env bash
# Builds the stand-ins in this folder: the three libraries and the game client moac.
set -e
cd "$(dirname "$0")"
for lib in user32 kernel32 dwmapi; do gcc -shared -fPIC -O2 -o "lib$lib.so" "$lib.c"; done
gcc -O2 -o moac moac.c
# Mono maps every kernel32.dll import to its own runtime; this config maps it to libkernel32.so.
sed 's#</configuration>#<dllmap dll="i:kernel32.dll" target="libkernel32.so"/></configuration>#' /etc/mono/config > mono.config
