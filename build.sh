#!/bin/bash
# Builds Enterprise.sln and runs every test project under tests/ with xunit's console runner on Mono.
# Each test project runs on a fresh temporary registry and home (MONO_REGISTRY_PATH, HOME), all under one X server.
[ -n "$BUILD_XVFB" ] || BUILD_XVFB=1 exec xvfb-run -a "$0" "$@"
cd "$(dirname "$0")"
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
dotnet build Enterprise.sln -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 1 failed"; exit 1; }
RUNNER=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
passed=0; failed=0
for dll in tests/*/bin/Debug/net48/*.Tests.dll; do
  [ -f "$dll" ] || continue
  # Mono now and then hangs unloading the test domain after the last test; such a run is tried once more
  for try in 1 2; do
    tmp=$(mktemp -d)
    mkdir -p "$tmp/home" "$tmp/registry"
    out=$(MONO_REGISTRY_PATH="$tmp/registry" HOME="$tmp/home" timeout 300 mono "$RUNNER" "$dll" -noshadow -parallel none 2>&1)
    code=$?
    echo "$out" | grep -qE 'Total: [0-9]+' && break
    rm -rf "$tmp"
  done
  echo "$out"
  line=$(echo "$out" | grep -E 'Total: [0-9]+' | tail -1)
  if [ -n "$line" ]; then
    t=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
    e=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
    f=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
    s=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
    passed=$((passed + t - f - s)); failed=$((failed + f + e))
  else
    failed=$((failed + 1)); echo "runner failed on $dll (exit $code)"
  fi
  rm -rf "$tmp"
done
echo "$passed passed, $failed failed"
[ $failed -eq 0 ]
