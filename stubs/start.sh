#!/usr/bin/env bash
# Starts the program on this machine with stand-in devices (devices.sh) in place of serial ones:
#   start.sh TAGFILE WEIGHTFILE   a tag reader on COM3 reading TAGFILE, a weigh scale on COM4
#                                 reading WEIGHTFILE (one tag or weight a line)
#   start.sh LOGGERFILE           a data logger on COM5 holding LOGGERFILE (session,tag,weight a line)
# It builds the program and the stand-in session plug-in (LoggerSession/), then runs the program
# under Mono in the folder run/ beside this script, which holds the COMn links. It needs a display.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
[ $# -ge 1 ] || { sed -n '2,7p' "$0"; exit 2; }
dir="$here/run"
mkdir -p "$dir"
export MONO_REGISTRY_PATH="$dir/registry" MONO_IOMAP=all
if [ $# -ge 2 ]; then specs=("reader:3:$1" "scale:4:$2"); else specs=("logger:5:$1"); fi
dotnet build "$here/LoggerSession" -v q -nologo >/dev/null
rm -f "$dir/devices.pid"
bash "$here/devices.sh" "$dir" "${specs[@]}"
trap 'kill $(cat "$dir/devices.pid") 2>/dev/null' EXIT
cd "$dir"
LD_PRELOAD="$here/modemlines.so" mono "$here/../src/bin/Debug/net48/dalritix.exe"
