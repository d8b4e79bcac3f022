#!/usr/bin/env bash
# Starts the test bed 002_TimeLineTestBed under Mono: builds it (the build also makes the winmm
# stand-in libwinmm.so beside the exe), makes the run folder (scripts/run-folder.sh) and runs the
# exe there with MONO_IOMAP=all, so the Windows paths the code names resolve in the run folder.
# The joystick stand-in reads the stick from $JOYSTICK_FILE, by default joystick.txt in the run
# folder ("x y buttons", 0 to 65535 with centre 32767); edit that file to move the stick.
set -euo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$top/002_TimeLineTestBed/src/TimeLineTestBed.vbproj" -nologo -v q
run=$("$top/scripts/run-folder.sh")
export JOYSTICK_FILE="${JOYSTICK_FILE:-$run/joystick.txt}"
[ -e "$JOYSTICK_FILE" ] || echo "32767 32767 0" > "$JOYSTICK_FILE"
cd "$run"
MONO_IOMAP=all exec mono "$top/002_TimeLineTestBed/src/bin/Debug/net48/TimeLineTestBed.exe" "$@"
