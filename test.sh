#!/usr/bin/env bash
# Installs what is missing (Mono, Xvfb), builds, and runs all tests under Xvfb with HOME in a
# fresh folder, so that the user's own settings stay out of them.
set -eu
cd "$(dirname "$0")"
dpkg -s mono-complete xvfb xauth >/dev/null 2>&1 || {
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q mono-complete xvfb xauth
}
dotnet build tests/SyritecMalfunctionJunction.Tests.vbproj -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
out=$(mktemp)
set +e
HOME=$(mktemp -d) MONO_IOMAP=all xvfb-run -a mono "$runner" tests/bin/Debug/net48/SyritecMalfunctionJunction.Tests.dll -parallel none | tee "$out"
status=${PIPESTATUS[0]}
# The plain closing line: N passed, N failed
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' "$out" |
  awk '{print "tests: " ($1 - $2 - $3) " passed, " ($2 + $3) " failed"}'
exit "$status"
