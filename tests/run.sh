#!/usr/bin/env bash
# The README's test command: builds src, stubs and tests, brings up the database stand-in, and runs
# the tests under Mono (under Xvfb when there is no display). Ends with "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
# TESTS_OUT: another build folder, so that several runs can share the machine.
out=${TESTS_OUT:-tests/bin/Debug/net48}
flock /tmp/build.lock dotnet build tests/Tests.vbproj -nologo -v q -clp:ErrorsOnly ${TESTS_OUT:+-o "$out"} || exit 1
bash stubs/start-db.sh || exit 1
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:97
  sleep 1
fi
export MONO_IOMAP=all
# The runner sits beside the module, as the host does, so that Application.StartupPath is the module's folder.
cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/* "$out"/
log=$(mktemp)
(cd "$out" && mono xunit.console.exe Tests.dll -noshadow -parallel none "$@") 2>&1 | tee "$log"
summary=$(grep -Eo 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$log" | tail -1)
read -r total errors failed skipped < <(echo "$summary" | grep -Eo '[0-9]+' | tr '\n' ' ')
total=${total:-0}; errors=${errors:-1}; failed=${failed:-0}; skipped=${skipped:-0}
echo "$((total - errors - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
[ "$total" -gt 0 ] && [ "$((failed + errors))" -eq 0 ]
