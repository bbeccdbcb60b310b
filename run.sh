#!/usr/bin/env bash
# Starts one program by its folder number: bash run.sh 001|002|003 (build.sh first).
# Runs under the 32-bit Mono runtime on $DISPLAY, or on a private Xvfb when there is none.
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
RT="$ROOT/out/mono32"
p=${1:?usage: run.sh 001|002|003}
export MONO_IOMAP=all LD_LIBRARY_PATH="$RT/usr/lib"
cd "$ROOT/out/$p"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" "$RT/usr/bin/mono-sgen" --config "$RT/config" "Project1_$p.exe"
fi
exec "$RT/usr/bin/mono-sgen" --config "$RT/config" "Project1_$p.exe"
