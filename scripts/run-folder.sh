#!/usr/bin/env bash
# Makes the run folder run/ whose drive folders C:, D: and E: (and c:, d:, e:) hold a copy of
# sample/, so the Windows paths that the programs name resolve there under MONO_IOMAP=all and what
# the programs write stays out of sample/. Sample files missing from the copy are added; files the
# programs changed are kept. Prints the run folder's path.
set -euo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
run="${RUN_FOLDER:-$top/run}"
mkdir -p "$run"
for d in C D E; do
  mkdir -p "$run/$d:"
  [ -d "$top/sample/$d" ] && cp -rn "$top/sample/$d/." "$run/$d:/"
  ln -sfn "$d:" "$run/$(echo "$d" | tr A-Z a-z):"
done
echo "$run"
