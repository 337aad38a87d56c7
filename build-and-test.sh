#!/usr/bin/env bash
# Builds the control library, both programs, LabelEx and their tests, then runs the tests
# with xunit's console runner under Mono and Xvfb. Prints the totals as "N passed, N failed".
set -euo pipefail
cd "$(dirname "$0")"
projects="004_UserLib/src 004_UserLib/example 002_UserLib/tests 003_UserLib/tests 004_UserLib/tests"
for p in $projects; do
  [ -d "$p" ] && dotnet build -nologo -v q "$p"
done
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
passed=0 failed=0
for dll in */tests/bin/Debug/net48/*.Tests.dll; do
  out=$(MONO_IOMAP=all xvfb-run -a -n $((200 + RANDOM % 500)) -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -parallel none -noappdomain 2>&1) || true
  echo "$out"
  total=$(echo "$out" | sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' | tail -1)
  if [ -z "$total" ]; then failed=$((failed + 1)); continue; fi
  set -- $total
  passed=$((passed + $1 - $2 - $3 - $4)) failed=$((failed + $2 + $3))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
