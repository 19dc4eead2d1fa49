#!/bin/bash
# Start command: brings up the database stand-in (stubs/start-db.sh), builds the host and the module
# when needed, and starts the host window (stand-in for the maker's till / back-office program) under
# the current display, or under a new Xvfb when there is none. Arguments go to the host
# (/caisse /backoffice /mag=N /magname=Name /user=N /src=folder).
set -e
here="$(cd "$(dirname "$0")" && pwd)"
out="$here/Host/bin/Debug/net48"
[ -x "$here/start-db.sh" ] && "$here/start-db.sh"
# Builds when the host is missing or a source of the module, the stubs or the host is newer.
if [ ! -f "$out/Host.exe" ] || [ -n "$(find "$here/../src" "$here/Host" "$here/Syvoza" "$here/C1" \
        \( -name '*.vb' -o -name '*.vbproj' -o -name '*.resx' -o -name '*.xls' -o -name '*.config' \) \
        -not -path '*/obj/*' -not -path '*/bin/*' -newer "$out/Host.exe" | head -1)" ]; then
  flock /tmp/build.lock dotnet build "$here/Host/Host.vbproj" -nologo -v q -clp:ErrorsOnly
fi
if [ -z "$DISPLAY" ]; then
  n=99; while [ -e /tmp/.X11-unix/X$n ] || [ -e /tmp/.X$n-lock ]; do n=$((n+1)); done
  Xvfb :$n -screen 0 1280x1024x24 >/dev/null 2>&1 &
  xvfb=$!; trap 'kill $xvfb' EXIT
  export DISPLAY=:$n; sleep 1
  echo "Xvfb on DISPLAY=:$n"
fi
export MONO_IOMAP=all
cd "$out"
mono Host.exe "$@"
