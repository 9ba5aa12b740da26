#!/usr/bin/env bash
# Builds every project of ELROREX.sln. "bash build.sh test" then runs every test assembly with
# xunit's console runner under Mono (under Xvfb, for the windows) and prints "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all MONO_REGISTRY_PATH="$PWD/out/registry"
dotnet build ELROREX.sln -nologo -v q || exit 1
[ "${1:-}" = test ] || exit 0

packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
results=out/test-results
rm -rf "$results" && mkdir -p "$results"
status=0
for tests in */tests/bin/Debug/*.Tests.dll; do
  name=$(basename "$tests" .dll)
  (cd "$(dirname "$tests")" && xvfb-run -a mono "$runner" "$name.dll" -noshadow -parallel none -appdomains denied \
    -xml "$OLDPWD/$results/$name.xml") || status=1
done

passed=0; failed=0
for xml in "$results"/*.xml; do
  [ -f "$xml" ] || continue
  count() { grep -o "$1=\"[0-9]*\"" "$xml" | head -1 | grep -o '[0-9]*'; }
  passed=$((passed + $(count passed))); failed=$((failed + $(count failed) + $(count errors)))
done
echo "$passed passed, $failed failed"
[ "$failed" = 0 ] || status=1
exit $status
