#!/usr/bin/env bash
# Starts the editor 004_Editorx64 on the Unigine stand-in under Mono: builds it, makes the run
# folder (scripts/run-folder.sh), copies the build output into the sample course's bin folder
# (<run>/D:/my UniGen Projects/unigineApp/bin) and runs it there with cwd = the run folder and
# MONO_IOMAP=all, as on its own machine: the course is the parent of the program's folder, and the
# engine stand-in's data folder is ..\data beside the program. (Run from a path holding
# "WorldBuilder", the program takes the relative D:\my UniGen Projects\unigineApp, for which Mono's
# File.Exists answers False.)
# The joystick stand-in reads the stick from $JOYSTICK_FILE, by default joystick.txt in the run
# folder ("x y buttons", 0 to 65535 with centre 32767); edit that file to move the stick.
set -euo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$top/004_Editorx64/src/Editor_x64.csproj" -nologo -v q
run=$("$top/scripts/run-folder.sh")
bin="$run/D:/my UniGen Projects/unigineApp/bin"
mkdir -p "$bin"
cp -r "$top/004_Editorx64/src/bin/Debug/net48/." "$bin/"
export JOYSTICK_FILE="${JOYSTICK_FILE:-$run/joystick.txt}"
[ -e "$JOYSTICK_FILE" ] || echo "32767 32767 0" > "$JOYSTICK_FILE"
cd "$run"
MONO_IOMAP=all exec mono "$bin/Editor_x64.exe" "$@"
