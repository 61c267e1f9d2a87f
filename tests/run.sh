#!/usr/bin/env bash
# Builds the solution and runs the tests one test class per process: the program keeps its state in
# module-level globals, so each class starts from a fresh process. Ends with "N passed, M failed".
set -o pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
# Mono's file dialogs fall back to the desktop folder when their last folder (~/.mono/mwf_config) is gone, and
# refuse to save while that is missing too (a message box behind the dialog): point it at a folder that exists,
# and an empty one: with /tmp as the desktop, the save dialog in SelfDefinedIndicatorTests hung every time.
export XDG_DESKTOP_DIR=$(mktemp -d)
dotnet build JalnoTro.sln 2>&1 | tail -n 3 || exit 1
# The tests' App.config points the program's client at 127.0.0.1:8004: a server stand-in answers there, so that a
# path which logs to the server gets its answer instead of the program's "cannot reach the server" box.
srv=$(mktemp -d)
mono bin/server/JalnoServer.exe "$srv" 18080 >/dev/null 2>&1 &
trap 'kill $! 2>/dev/null; rm -rf "$srv" "$XDG_DESKTOP_DIR"' EXIT
pass=0; fail=0; n=99
for c in $(sed -n 's/^Public Class \([A-Za-z0-9_]*Tests\)\b.*/\1/p' tests/JalnoTro.Tests/*.vb); do
  # Each class gets a display number of its own: the previous class's Xvfb may still be exiting on the last one.
  n=$((n + 1))
  out=$(timeout 600 xvfb-run -a -n $n dotnet test tests/JalnoTro.Tests --no-build --filter "FullyQualifiedName~Tests.$c." 2>&1)
  line=$(grep -E "(Passed|Failed)! +- " <<<"$out")
  echo "$c: ${line:-no result (hung or crashed)}"
  if [ -z "$line" ]; then fail=$((fail + 1)); echo "$out" | tail -n 30; continue; fi
  grep -q "Failed!" <<<"$line" && echo "$out" | grep -v "^\s*$" | tail -n 60
  pass=$((pass + $(sed 's/.*Passed: *\([0-9]*\).*/\1/' <<<"$line")))
  fail=$((fail + $(sed 's/.*Failed: *\([0-9]*\),.*/\1/' <<<"$line")))
done
echo "$pass passed, $fail failed"
[ "$fail" -eq 0 ]
