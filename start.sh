#!/bin/sh
# Starts Poker Replayer under Mono, with an optional hand-history file as its argument. Builds
# the program first when it has not been built, and the sound stand-in beside it.
here=$(cd "$(dirname "$0")" && pwd)
bin="$here/src/PokerReplayer/bin/Debug/net48"
if [ ! -f "$bin/PokerReplayer.exe" ]; then
    dotnet build "$here/src/PokerReplayer/PokerReplayer.vbproj" || exit 1
fi
if [ ! -f "$bin/libwinmm.so" ]; then
    gcc -shared -fPIC -o "$bin/libwinmm.so" "$here/stubs/winmm.c" || exit 1
fi
export MONO_IOMAP=all
export PATH="$here/stubs:$PATH"
if [ -n "$1" ]; then
    exec mono "$bin/PokerReplayer.exe" "$(cd "$(dirname "$1")" && pwd)/$(basename "$1")"
fi
exec mono "$bin/PokerReplayer.exe"
