#!/usr/bin/env bash
# ./run.sh test   installs and starts the replacement server, builds, and runs the tests under Xvfb.
# ./run.sh start  the same server, then the program (under Xvfb unless DISPLAY is set).
set -e
cd "$(dirname "$0")"
bash stubs/server.sh
export PATH="$PWD/stubs/desktop:$PATH"
case "$1" in
  test) xvfb-run -a dotnet test tests ;;
  start)
    dotnet build src
    if [ -n "$DISPLAY" ]; then mono src/bin/Debug/net48/OBVOTIXPublicDefender.exe
    else xvfb-run -a -s "-screen 0 1280x1024x24" mono src/bin/Debug/net48/OBVOTIXPublicDefender.exe; fi ;;
  *) echo "usage: $0 test|start"; exit 2 ;;
esac
