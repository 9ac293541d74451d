#!/usr/bin/env bash
# Builds the whole suite (Suite.sln) and runs every test under Mono and Xvfb, with the local servers they use.
set -u
cd "$(dirname "$0")/.."
need=""
for p in mono-complete xvfb xauth mariadb-server python3-pyftpdlib python3-aiosmtpd; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $need || exit 1
fi
export MONO_IOMAP=all
bash scripts/servers.sh ftp smtp mariadb || exit 1
dotnet build Suite.sln || exit 1
bash scripts/servers.sh sql || exit 1
bash scripts/servers.sh ami || exit 1
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
passed=0; failed=0; status=0
for dll in tests/*/bin/Debug/*.Tests.dll; do
  out=$(xvfb-run -a mono "$runner" "$dll" 2>&1); rc=$?
  echo "$out"
  line=$(echo "$out" | grep -E 'Total: [0-9]+' | tail -1)
  total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/'); fail=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
  errs=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/'); skip=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  if [ -z "$line" ] || [ "$rc" -ne 0 ]; then status=1; fi
  if [ -n "$line" ]; then passed=$((passed + total - fail - skip)); failed=$((failed + fail + errs)); fi
done
[ "$failed" -eq 0 ] || status=1
echo "$passed passed, $failed failed"
exit $status
