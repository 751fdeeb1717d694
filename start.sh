#!/usr/bin/env bash
# Builds the program and starts it in its folder on a serial cable made by socat, whose end COM1
# lies there, with the stand-in programmer of stubs/ on the other end. The helpers end with it.
# Use: bash start.sh [ATtiny13|ATtiny26|ATmega8|ATmega16|ATmega32|ATmega128], the chip attached to
# the programmer (ATtiny26).
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -o stubs/modemlines.so stubs/modemlines.c -ldl
dotnet build -nologo -v q stubs/StandInProgrammer.vbproj
dotnet build -nologo -v q src/DeviceApplication1.vbproj
preload=$PWD/stubs/modemlines.so
standin=$PWD/stubs/bin/Debug/net48/StandInProgrammer.exe
cd src/bin/Debug/net48
trap 'kill $(jobs -p) 2>/dev/null' EXIT
socat pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=programmer &
while [ ! -e COM1 ] || [ ! -e programmer ]; do sleep 0.1; done
mono "$standin" programmer "${1:-ATtiny26}" &
LD_PRELOAD=$preload MONO_IOMAP=all mono DeviceApplication1.exe
