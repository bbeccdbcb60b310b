#!/usr/bin/env bash
# Builds everything (build.sh) and runs all the tests under the 32-bit runtime on a private Xvfb.
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
bash "$ROOT/build.sh"
bash "$ROOT/printer.sh"   # the print tests print to the PDF printer
OUT="$ROOT/out"
RT="$OUT/mono32"
NUGET=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
XUNIT="$NUGET/xunit.runner.console/2.9.3/tools/net452"
export MONO_IOMAP=all LD_LIBRARY_PATH="$RT/usr/lib"
status=0
for p in 001 002 003; do
  dotnet build -nologo -v q -clp:ErrorsOnly -c Release "$ROOT/tests/Tests$p/Tests$p.vbproj" -o "$OUT/tests/$p"
  # The runner runs from the tests' folder, so the program's files (the help text) are beside it.
  cp -u "$XUNIT"/* "$OUT/tests/$p/"
  rm -f "$OUT/tests/$p.xml"
  timeout 600 xvfb-run -a -s "-screen 0 1280x1024x24" "$RT/usr/bin/mono-sgen" --config "$RT/config" \
    "$OUT/tests/$p/xunit.console.x86.exe" "$OUT/tests/$p/Tests$p.dll" -parallel none -noshadow -noappdomain \
    -xml "$OUT/tests/$p.xml" || status=1
  [ -s "$OUT/tests/$p.xml" ] || { echo "Tests$p did not finish"; status=1; }
done
# One closing line for the three runs.
cat "$OUT"/tests/00?.xml | grep -o '<assembly [^>]*' | sed 's/.* passed="\([0-9]*\)" failed="\([0-9]*\)".*/\1 \2/' |
  awk '{p+=$1; f+=$2} END {printf "%d passed, %d failed\n", p, f}'
exit $status
