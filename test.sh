#!/bin/bash
# Builds, then runs every test project under Mono with xunit's console runner and a display.
# Ends with one line "N passed, N failed"; fails on any failure or when nothing ran.
cd "$(dirname "$0")"
./build.sh || { echo "0 passed, 1 failed"; exit 1; }
RUNNER=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
  n=99; while [ -e /tmp/.X$n-lock ]; do n=$((n-1)); done
  Xvfb :$n -screen 0 1280x1024x24 >/dev/null 2>&1 &
  XVFB=$!
  export DISPLAY=:$n
  trap 'kill $XVFB 2>/dev/null' EXIT
  sleep 1
fi
passed=0; failed=0; ran=0
for proj in tests/*/*.csproj tests/*/*.vbproj; do
  [ -f "$proj" ] || continue
  name=$(basename "${proj%.*}")
  dll=$(ls "$(dirname "$proj")"/bin/Debug/net48/"$name".dll 2>/dev/null)
  if [ -z "$dll" ]; then echo "$name: not built"; failed=$((failed+1)); continue; fi
  xml=$(mktemp)
  echo "== $name"
  mono "$RUNNER" "$dll" -noshadow -nologo -xml "$xml"
  rc=$?
  p=$(grep -o '<assembly [^>]*' "$xml" | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*' | awk '{s+=$1} END {print s+0}')
  f=$(grep -o '<assembly [^>]*' "$xml" | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*' | awk '{s+=$1} END {print s+0}')
  p=${p:-0}; f=${f:-0}
  if [ "$rc" != 0 ] && [ "$f" = 0 ]; then f=1; fi
  passed=$((passed+p)); failed=$((failed+f)); ran=$((ran+p+f))
  rm -f "$xml"
done
echo "$passed passed, $failed failed"
[ "$failed" = 0 ] && [ "$ran" -gt 0 ]
