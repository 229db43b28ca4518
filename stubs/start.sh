#!/usr/bin/env bash
# Starts H2276SAB: runs setup, builds when a source is newer than the program, then runs the
# program under Mono with the processing type (0 精算票, 1 組合員別仮締報告書, 2 再発行) as its
# argument, on $DISPLAY (under xvfb-run when there is none).
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
bash "$root/stubs/setup.sh"
exe="$root/src/bin/Debug/net48/H2276SAB.exe"
if [ ! -f "$exe" ] || [ -n "$(find "$root/src" "$root/stubs" \( -name '*.vb' -o -name '*.vbproj' -o -name '*.xml' \) -newer "$exe" -not -path '*/bin/*' -not -path '*/obj/*' | head -1)" ]; then
  dotnet build -v q -nologo "$root/src/H2276SAB.vbproj" >&2
fi
cd "$(dirname "$exe")"
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono H2276SAB.exe "$@"; else exec xvfb-run -a mono H2276SAB.exe "$@"; fi
