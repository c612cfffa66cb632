#!/bin/bash
# Builds QuabeRo, the stand-in for the 922 unit (stubs/) and the tests, and runs the tests under
# Mono, on the display given or else on an Xvfb display of their own.
here=$(cd "$(dirname "$0")" && pwd)
if [ -z "$DISPLAY" ]; then
    Xvfb :98 & xvfb=$!
    export DISPLAY=:98
fi
export MONO_CONFIG=$("$here/stubs/mono-config.sh")
dotnet test "$here/tests/QuabeRo.Tests.vbproj"
status=$?
pkill -f "link=/dev/ttyUSB9"
[ -n "$xvfb" ] && kill $xvfb
exit $status
