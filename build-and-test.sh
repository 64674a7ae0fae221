#!/usr/bin/env bash
# Builds everything, runs every xunit test project under mono, prints "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build RemoteServiceApp.sln -nologo -v quiet || exit 1
# Lets Mono's SerialPort set DTR and RTS on the modem stand-in's pty (stubs/PtyModemLines).
export LD_PRELOAD=$PWD/001_NorveTia/src/bin/Debug/net48/libptymodemlines.so
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: *//')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
passed=0; failed=0
for dll in */tests/bin/Debug/net48/*.Tests.dll; do
  out=$(cd "$(dirname "$dll")" && timeout 900 mono "$runner" "$(basename "$dll")" -noshadow 2>&1)
  echo "$out"
  summary=$(grep -oE "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" <<<"$out" | tail -1)
  if [ -z "$summary" ]; then failed=$((failed + 1)); continue; fi
  read -r total errors fails skipped <<<"$(grep -oE "[0-9]+" <<<"$summary" | tr '\n' ' ')"
  passed=$((passed + total - errors - fails - skipped))
  failed=$((failed + errors + fails))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
