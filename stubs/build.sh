#!/bin/sh
# Builds the native stand-ins into stubs/lib (put it on LD_LIBRARY_PATH).
set -e
cd "$(dirname "$0")"
mkdir -p lib
gcc -shared -fPIC -o lib/libshell32.so shell32.c
gcc -shared -fPIC -o lib/libadvapi32.so advapi32.c
ln -sf libadvapi32.so lib/libAdvapi32.so
