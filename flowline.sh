#!/bin/bash
# FlowLine on Debian: "bash flowline.sh test" installs what is needed, builds and runs all tests;
# "bash flowline.sh start" installs and builds as needed and starts the program.
set -e
cd "$(dirname "$0")"

install() {
  local need=""
  for p in mono-complete xvfb xauth fonts-noto-cjk; do
    dpkg -s $p >/dev/null 2>&1 || need="$need $p"
  done
  if [ -n "$need" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need
  fi
}

# Runs the command on DISPLAY, or on a new Xvfb screen when there is none.
on_screen() {
  if [ -n "$DISPLAY" ]; then "$@"; else xvfb-run -a -s "-screen 0 1280x1024x24" "$@"; fi
}

install
export MONO_IOMAP=all
case "$1" in
  test)
    dotnet build tests/FlowLine.Tests -c Release
    bash stubs/pdf-printer.sh
    packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
    on_screen mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
      tests/FlowLine.Tests/bin/Release/net48/FlowLine.Tests.dll -parallel none -noshadow
    ;;
  start)
    dotnet build src -c Release
    bash stubs/pdf-printer.sh
    on_screen mono src/bin/Release/net48/FlowLine.exe
    ;;
  *)
    echo "usage: bash flowline.sh test|start" >&2
    exit 2
    ;;
esac
