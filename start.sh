#!/bin/bash
# Builds and starts QuabeRo under Mono, with the stand-in for the 922 unit (stubs/) on the serial
# port /dev/ttyUSB0 and its BEEP lines in unit922.log. Without a display it starts Xvfb on :99.
# The options files appear in the working folder.
here=$(cd "$(dirname "$0")" && pwd)
dotnet build -v q -nologo "$here/src/QuabeRo.vbproj" && dotnet build -v q -nologo "$here/stubs/Unit922.vbproj" || exit 1
if [ -z "$DISPLAY" ]; then
    Xvfb :99 & xvfb=$!
    export DISPLAY=:99
fi
"$here/stubs/unit922.sh" /dev/ttyUSB0 unit922.log & unit=$!
while [ ! -e /dev/ttyUSB0 ]; do sleep 0.2; done
MONO_CONFIG=$("$here/stubs/mono-config.sh") mono "$here/src/bin/Debug/net48/QuabeRo.exe"
kill $unit $xvfb
