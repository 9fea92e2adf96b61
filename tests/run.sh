#!/usr/bin/env bash
# Installs what the build and tests need (when missing), builds every part and runs all the tests
# under Mono and Xvfb. Ends with the line "N passed, N failed"; exits non-zero when a test fails.
set -u
cd "$(dirname "$0")/.."
need=""
command -v mono >/dev/null || need="$need mono-complete"
command -v xvfb-run >/dev/null || need="$need xvfb xauth"
command -v pdftotext >/dev/null || need="$need poppler-utils"
[ -e /usr/lib/cups/backend/cups-pdf ] || need="$need cups printer-driver-cups-pdf"
if [ -n "$need" ]; then
  apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $need || exit 1
fi
bash stubs/printer/setup.sh || exit 1
export MONO_IOMAP=all
dotnet build MasterSuite.sln -c Release -nologo -v q || exit 1
packages=$(dotnet nuget locals global-packages --list | sed "s/^global-packages: //")
runner="${packages%/}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
passed=0; failed=0; status=0
for dll in tests/CsTests/bin/Release/net48/CsTests.dll tests/VbTests/bin/Release/net48/VbTests.dll; do
  [ -f "$dll" ] || continue
  out=$(mktemp)
  xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -noshadow -parallel none 2>&1 | tee "$out"
  [ "${PIPESTATUS[0]}" -eq 0 ] || status=1
  line=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" "$out" | tail -n 1)
  total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$line"); bad=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$line")
  errs=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$line"); skip=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$line")
  passed=$((passed + ${total:-0} - ${bad:-0} - ${skip:-0})); failed=$((failed + ${bad:-0} + ${errs:-0}))
  [ -n "$line" ] || { failed=$((failed + 1)); status=1; }
  rm -f "$out"
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && exit $status || exit 1
