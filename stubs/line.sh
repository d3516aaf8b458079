#!/usr/bin/env bash
# Runs a command with the IS1200 stand-in (stubs/IS1200Device) on a serial line: socat joins the
# pty $IS1200_LINE (default /dev/ttyUSB9, a name Mono's SerialPort.GetPortNames lists) to the
# stand-in's stdin/stdout, and ends it when the command ends. The stand-in reads its capture
# levels and input readings from the file $IS1200_INPUTS (default: an empty temporary file).
#
# Why MONO_CONFIG: Mono's SerialPort.Open sets the RTS line, and a pty has no modem-control
# lines, so the ioctl fails ("Inappropriate ioctl for device") and the open with it. The command
# therefore runs with a copy of /etc/mono/config in which MonoPosixHelper's set_signal is mapped
# to its harmless discard_buffer.
here=$(cd "$(dirname "$0")" && pwd)
export IS1200_LINE=${IS1200_LINE:-/dev/ttyUSB9}
export IS1200_INPUTS=${IS1200_INPUTS:-$(mktemp)}
device="$here/IS1200Device/bin/Debug/net48/IS1200Device.exe"
dotnet build -v q "$here/IS1200Device/IS1200Device.vbproj" > /dev/null || exit 1
export MONO_CONFIG=$(mktemp)
sed 's#<dllmap dll="MonoPosixHelper" \(.*\) />#<dllmap dll="MonoPosixHelper" \1><dllentry dll="libMonoPosixHelper.so" name="set_signal" target="discard_buffer"/></dllmap>#' /etc/mono/config > "$MONO_CONFIG"
socat pty,link="$IS1200_LINE",rawer EXEC:"mono $device $IS1200_INPUTS" &
socat_pid=$!
trap 'kill $socat_pid 2> /dev/null; rm -f "$MONO_CONFIG"' EXIT
for i in $(seq 50); do [ -e "$IS1200_LINE" ] && break; sleep 0.1; done
"$@"
