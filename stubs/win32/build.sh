#!/bin/sh
# Builds the Windows-DLL stand-in (win32.c) and registers it for Mono in ~/.mono/config.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -Wall -o libwin32.so win32.c -lX11 -lXext -ldl -L/usr/lib -lgdiplus
lib="$(pwd)/libwin32.so"
mkdir -p "$HOME/.mono"
{
  echo '<configuration>'
  for dll in user32 user32.dll gdi32 gdi32.dll kernel32 kernel32.dll; do
    echo "  <dllmap dll=\"$dll\" target=\"$lib\" />"
  done
  echo '</configuration>'
} > "$HOME/.mono/config"
