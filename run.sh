#!/bin/bash
# bash run.sh test: builds everything and runs all the tests.
# bash run.sh start: builds the program and starts it with the stand-ins of stubs/.
# Both use the display in DISPLAY, else an Xvfb of their own with a tray (trayer).
set -e
cd "$(dirname "$0")"
root=$PWD
if [ -z "$DISPLAY" ]; then
  export DISPLAY=:99
  Xvfb :99 -screen 0 1024x768x24 >/dev/null 2>&1 &
  sleep 1
  trayer --edge bottom --align right --widthtype pixel --width 60 --height 24 >/dev/null 2>&1 &
fi
# The font that the forms were laid out with, paths with backslashes, and the stand-in Windows mixer
export FONTCONFIG_FILE=$root/stubs/fonts.conf MONO_IOMAP=all PATH=$root/stubs:$PATH
# On Windows the Run key always exists; Mono's registry lacks it until it is made
mkdir -p /etc/mono/registry/LocalMachine/software/microsoft/windows/currentversion/run
case "$1" in
  test)
    dotnet test tests --blame-hang-timeout 3m --blame-hang-dump-type none ;;
  start)
    dotnet build src
    dotnet build stubs/UpdateServer
    export http_proxy=http://127.0.0.1:8765
    mono stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe stubs/updates 8765 &
    trap "kill $!" EXIT
    mono src/bin/Debug/net48/VolumeControl.exe ;;
  *)
    echo "usage: bash run.sh test|start" >&2; exit 2 ;;
esac
