#!/usr/bin/env bash
# Starts the program on this machine with stand-in devices (devices.sh) in place of serial ones:
#   start.sh TAGFILE WEIGHTFILE [LOGGERFILE]
# a tag reader on COM3 reading TAGFILE, a weigh scale on COM4 reading WEIGHTFILE and, when given,
# a data logger on COM5 holding LOGGERFILE (session,tag,weight a line). The program runs under Mono
# in the folder run/ beside this script, which holds the COMn links; it needs a display.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
[ $# -ge 2 ] || { sed -n '2,6p' "$0"; exit 2; }
dir="$here/run"
mkdir -p "$dir"
export MONO_REGISTRY_PATH="$dir/registry" MONO_IOMAP=all
specs=("reader:3:$1" "scale:4:$2")
[ $# -lt 3 ] || specs+=("logger:5:$3")
dotnet build "$here/../src" -v q -nologo >/dev/null
rm -f "$dir/devices.pid"
bash "$here/devices.sh" "$dir" "${specs[@]}"
trap 'kill $(cat "$dir/devices.pid") 2>/dev/null' EXIT
cd "$dir"
LD_PRELOAD="$here/modemlines.so" mono "$here/../src/bin/Debug/net48/dalritix.exe"
