#!/usr/bin/env bash
# Builds and starts the Bootloader Programming Tool with the stand-ins from stubs/: a serial line
# from socat whose program end is /dev/ttyUSB0 and the device stand-in on its other end. Ends
# both, by process id, when the program closes.
set -e
cd "$(dirname "$0")"
dotnet build src/Bootloader.vbproj -v q -nologo
dotnet build stubs/Device/Device.vbproj -v q -nologo
mkdir -p stubs/bin
socat pty,raw,echo=0,link=/dev/ttyUSB0 pty,raw,echo=0,link=stubs/bin/device-port & socat=$!
trap 'kill $socat ${device:-}' EXIT
until [ -e stubs/bin/device-port ]; do sleep 0.1; done
stubs/serial-env mono stubs/Device/bin/Debug/net48/Device.exe stubs/bin/device-port stubs/bin/device-image.upd & device=$!
echo "Pick /dev/ttyUSB0 as Com Port; the device writes what it receives to stubs/bin/device-image.upd"
MONO_IOMAP=all stubs/serial-env mono src/bin/Debug/net48/Bootloader.exe
