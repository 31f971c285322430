#!/usr/bin/env bash
# Builds everything and runs the tests with mono under Xvfb, from a sample base folder laid out
# as the start command lays it (<base>/CONFIG holds the program, the tests and the runner).
set -o pipefail
cd "$(dirname "$0")/.."
dotnet build tests/CymeVio.Tests.vbproj -nologo -v q || exit 1
run() {
  T=$(mktemp -d)
  mkdir -p "$T/base/CONFIG"
  cp -r stubs/bundle/. "$T/base/"
  cp -r tests/bin/Debug/net48/. "$T/base/CONFIG/"
  cp -r ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/. "$T/base/CONFIG/"
  # HOME and MONO_REGISTRY_PATH are the run's own, so the tests use their own mono registry (HKCU
  # and HKLM) and not the user's or the machine's.
  HOME=$T MONO_REGISTRY_PATH=$T/registry TEMP=$T MONO_IOMAP=all SERVICES_DIR=$T/services xvfb-run -a mono "$T/base/CONFIG/xunit.console.exe" \
    "$T/base/CONFIG/CymeVio.Tests.dll" -noappdomain -noshadow "$@" | tee "$T/out"
}
run "$@"
rc=$?
# Mono 6.8 now and then crashes natively inside the runner, or Xvfb is not ready; such a run (no
# summary, or no display) is run once more, in a new base folder. Failed tests are not run again.
if ! grep -q 'Total: ' "$T/out" || grep -q 'Could not open display' "$T/out"; then echo "runner crashed; running once more"; run "$@"; rc=$?; fi
line=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+' "$T/out" | tail -1)
total=$(echo "$line" | sed -E 's/Total: ([0-9]+).*/\1/'); failed=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+)/\1/')
echo "$((total - failed)) passed, ${failed:-0} failed"
[ -n "$line" ] && exit $rc || exit 1
