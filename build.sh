#!/usr/bin/env bash
# Installs what a fresh machine lacks, then builds QuaveVia, the User32.dll stand-in, the tests and the example.
#   bash build.sh           build only
#   bash build.sh test      build, then run the tests (under Xvfb)
#   bash build.sh example   build, then start the example (under Xvfb where there is no DISPLAY)
set -euo pipefail
cd "$(dirname "$0")"
need=""
command -v mono >/dev/null || need="$need mono-devel"
command -v Xvfb >/dev/null || need="$need xvfb"
command -v xauth >/dev/null || need="$need xauth"
command -v openbox >/dev/null || need="$need openbox"
command -v gcc >/dev/null || need="$need gcc"
if [ -n "$need" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $need
fi
mkdir -p stubs/bin
gcc -shared -fPIC -O2 -o stubs/bin/libuser32stub.so stubs/user32.c
dotnet build tests/QuaveVia.Tests.vbproj -nologo -v q
dotnet build examples/QuaveVia.Example.vbproj -nologo -v q

# Starts an Xvfb display of its own, with a window manager so that forms are activated as on a
# desktop, for as long as this script runs.
start_xvfb() {
  local number xvfb
  number=$(mktemp)
  Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>"$number" 2>/dev/null &
  xvfb=$!
  for _ in $(seq 100); do [ -s "$number" ] && break; sleep 0.1; done
  export DISPLAY=":$(cat "$number")"
  openbox >/dev/null 2>&1 &
  trap "kill $! $xvfb 2>/dev/null; rm -f $number" EXIT
  sleep 1
}

case "${1:-}" in
  test)
    start_xvfb
    mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
      tests/bin/Debug/net48/QuaveVia.Tests.dll -parallel none -noappdomain ;;
  example)
    [ -n "${DISPLAY:-}" ] || start_xvfb
    mono examples/bin/Debug/net48/QuaveVia.Example.exe ;;
esac
