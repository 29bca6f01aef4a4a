#!/bin/sh
# Eff1.fx, Eff2.fx を ps_2_0 の Eff1.ps, Eff2.ps にする (x86 のみ; apt-get install wine64 gcc-mingw-w64-x86-64)
set -e
cd "$(dirname "$0")"
tmp=$(mktemp -d)
x86_64-w64-mingw32-gcc fxc.c -o "$tmp/fxc.exe" -ld3dcompiler_47
export WINEPREFIX="$tmp/prefix" WINEDLLOVERRIDES="mscoree=;mshtml=" WINEDEBUG=-all
for name in Eff1 Eff2; do
    wine "$tmp/fxc.exe" $name.fx $name.ps
done
wineserver -w
rm -rf "$tmp"
