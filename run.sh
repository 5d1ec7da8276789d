#!/usr/bin/env bash
# TakeMon under Mono on Linux.
#   ./run.sh test    builds everything (the native stand-in stubs/winapi included) and runs the tests
#   ./run.sh start   builds and starts TakeMon with the stand-ins it needs
set -euo pipefail
cd "$(dirname "$0")"
NUGET="${NUGET_PACKAGES:-$HOME/.nuget/packages}"
PORT=8731   # the licence stand-in, as src/app.config names it

build() {
  dotnet build tests/TakeMon.Tests.vbproj -nologo -v q
  dotnet build stubs/RegService/RegService.vbproj -nologo -v q
}

# The licence server's stand-in, in the background until this script ends.
regservice() {
  mono stubs/RegService/bin/Debug/net48/RegService.exe $PORT > "${TMPDIR:-/tmp}/takemon-regservice.log" 2>&1 &
  REG_PID=$!
  trap 'kill $REG_PID ${XVFB_PID:-} 2>/dev/null || true' EXIT
  for _ in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null && return; sleep 0.2; done
  echo "RegService stand-in did not start" >&2; exit 1
}

# The current display, or an Xvfb of our own when there is none.
display() {
  if [ -z "${DISPLAY:-}" ]; then
    Xvfb :97 -screen 0 1280x1024x24 > /dev/null 2>&1 &
    XVFB_PID=$!
    export DISPLAY=:97
    sleep 1
  fi
}

# Mono takes the designers' "Microsoft Sans Serif" as a wider, taller font, which the 16 pixel rows
# of the takes table cannot show; Nimbus Sans (Helvetica metrics) fits them.
fonts() {
  FONTCONFIG_FILE="${TMPDIR:-/tmp}/takemon-fonts.conf"
  cat > "$FONTCONFIG_FILE" <<'XML'
<?xml version="1.0"?>
<!DOCTYPE fontconfig SYSTEM "fonts.dtd">
<fontconfig>
  <include ignore_missing="yes">/etc/fonts/fonts.conf</include>
  <match target="pattern">
    <test name="family"><string>Microsoft Sans Serif</string></test>
    <edit name="family" mode="assign" binding="strong"><string>Nimbus Sans</string></edit>
  </match>
</fontconfig>
XML
  export FONTCONFIG_FILE
}

case "${1:-}" in
  test)
    build
    regservice
    display
    fonts
    # The runner sits beside the tests, so that Application.StartupPath holds Data/ (the metronome's
    # clicks) as it does beside TakeMon.exe; the tests write settings into a home of their own.
    cp -r "$NUGET/xunit.runner.console/2.9.3/tools/net472/." tests/bin/Debug/net48/
    HOME="$(mktemp -d)" mono tests/bin/Debug/net48/xunit.console.exe tests/bin/Debug/net48/TakeMon.Tests.dll -noshadow
    ;;
  start)
    build
    regservice
    display
    fonts
    MONO_IOMAP=all mono src/bin/Debug/net48/TakeMon.exe
    ;;
  *)
    echo "usage: $0 test|start" >&2; exit 2 ;;
esac
