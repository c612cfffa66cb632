#!/bin/bash
# Part of the stand-in for the 922 measuring unit: Mono 6.8's SerialPort.Open sets DTR and RTS,
# which the stand-in's pseudo-terminal lacks. This writes a copy of /etc/mono/config in which
# MonoPosixHelper's set_signal always succeeds (libc's abs) and its other serial calls are the
# real ones, and prints its path, for MONO_CONFIG.
lib=/usr/lib/libMonoPosixHelper.so
mkdir -p "$(dirname "$0")/obj" && out=$(cd "$(dirname "$0")/obj" && pwd)/mono.config
entries="<dllentry dll=\"libc.so.6\" name=\"set_signal\" target=\"abs\"/>"
for f in open_serial read_serial write_serial close_serial poll_serial set_attributes get_bytes_in_buffer \
         discard_buffer get_signals breakprop is_baud_rate_legal; do
    entries="$entries<dllentry dll=\"$lib\" name=\"$f\" target=\"$f\"/>"
done
sed "s#<dllmap dll=\"MonoPosixHelper\".*#<dllmap dll=\"MonoPosixHelper\" target=\"$lib\" os=\"!windows\">$entries</dllmap>#" \
    /etc/mono/config > "$out"
echo "$out"
