#!/bin/bash
# Stand-in for the 922 measuring unit: starts Unit922.exe behind a pseudo-terminal linked at the
# serial port name $1 (a /dev/ttyUSB name, which Mono lists), with the records of
# unit922_records.csv. Its BEEP lines go to the log file $2. Runs until it is killed.
here=$(cd "$(dirname "$0")" && pwd)
exec socat PTY,link="$1",rawer,ignoreeof EXEC:"mono $here/bin/Debug/net48/Unit922.exe $here/unit922_records.csv" 2>>"$2"
