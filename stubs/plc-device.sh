#!/usr/bin/env bash
# Starts the PLC device stand-in (stubs/PlcDevice) on a socat pseudo-terminal pair.
# Usage: stubs/plc-device.sh DIR [IMAGE]
#   DIR/pc        the program's end: type this path in the 通讯 dialog's port box
#   DIR/plc       the device's end; the stand-in writes its state to DIR/plc.state
#   DIR/mono.config  a copy of /etc/mono/config whose first entry maps MonoPosixHelper's
#                 set_signal to libc's tcdrain (a pty has no modem lines); start the program with
#                 MONO_CONFIG=DIR/mono.config so that its SerialPort can open DIR/pc.
#   IMAGE         optional 64 KiB code image the device answers uploads from (else all 0xFF).
# Lines "AREA ADDR W VALUE" on standard input set the device's memory, "mute N" makes it answer
# nothing from its Nth request on; end of input stops it.
# DIR/pids holds the process ids of the stand-in and socat.
set -u
here=$(cd "$(dirname "$0")" && pwd)
dir=${1:?usage: plc-device.sh DIR [IMAGE]}
shift
mkdir -p "$dir"
sed 's|<configuration>|<configuration>\n\t<dllmap dll="MonoPosixHelper"><dllentry dll="libc.so.6" name="set_signal" target="tcdrain"/></dllmap>|' /etc/mono/config >"$dir/mono.config"
rm -f "$dir/pc" "$dir/plc" "$dir/plc.state"
socat pty,raw,echo=0,link="$dir/pc" pty,raw,echo=0,link="$dir/plc" &
pair=$!
while [ ! -e "$dir/pc" ] || [ ! -e "$dir/plc" ]; do sleep 0.05; done
MONO_CONFIG="$dir/mono.config" mono "$here/PlcDevice/bin/Debug/net48/PlcDevice.exe" "$dir/plc" "$@" <&0 &
echo $! $pair >"$dir/pids"
wait $!
kill $pair
