#!/usr/bin/env bash
# build.sh test          build everything and run the tests (needs a DISPLAY: .ci/run starts Xvfb)
# build.sh run [FILE]    build and start the program under Xvfb, optionally on a project file
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build tests/Tests.vbproj -nologo -v q -clp:ErrorsOnly
case "${1:-test}" in
  test)
    # what the program asks to open (files, folders, pages) goes to a stand-in that only records it, not to a browser
    opener=$(mktemp -d)
    printf '#!/bin/sh\necho "$1" >> "%s/opened.txt"\n' "$opener" > "$opener/xdg-open"
    chmod +x "$opener/xdg-open"
    export PATH="$opener:$PATH"
    cd tests/bin/Debug/net48
    timeout 1800 mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe Tests.dll -parallel none ;;
  run)
    if [ -z "${DISPLAY:-}" ]; then Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 & export DISPLAY=:99; sleep 2; fi
    shift; exe=001_yWriter7/src/bin/Debug/net48/yWriter7.exe
    dotnet build 001_yWriter7/src/yWriter7.vbproj -nologo -v q -clp:ErrorsOnly
    mono "$exe" "$@" ;;
esac
