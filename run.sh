#!/bin/sh
# Builds and runs Encode360 under Mono with the stand-ins of stubs/ (see README.md):
#   sh run.sh test                                   builds and runs the tests
#   sh run.sh start [/VERBOSE] [/AUTO] [file ...]    builds and starts the program
# It registers the stand-ins (stubs/setup.sh), puts stubs/ on PATH for CScript.Exe and sets
# MONO_IOMAP for the program's backslash paths. Without a DISPLAY it opens its own Xvfb display
# with the openbox window manager, which minimising needs, and ends both when it is done.
set -e
here=$(cd "$(dirname "$0")" && pwd)
if [ -z "$DISPLAY" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" env OWN_DISPLAY=1 sh "$here/run.sh" "$@"
fi
[ -z "$OWN_DISPLAY" ] || { openbox >/dev/null 2>&1 & }
sh "$here/stubs/setup.sh"
export MONO_IOMAP=all PATH="$here/stubs:$PATH"
mode=$1
[ $# -eq 0 ] || shift
case "$mode" in
  test) dotnet test "$here/tests/Encode360.Tests.vbproj" ;;
  start) dotnet build "$here/src/Encode360.vbproj" -nologo -v q >/dev/null
         exec mono "$here/src/bin/Debug/net48/Encode360.exe" "$@" ;;
  *) echo "usage: sh run.sh test | start [/VERBOSE] [/AUTO] [file ...]" >&2; exit 2 ;;
esac
