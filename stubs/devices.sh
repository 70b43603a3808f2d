#!/usr/bin/env bash
# Stand-in serial devices for this machine, which has none: a tag reader, a weigh scale and a
# data logger, each on a pseudo-terminal linked as COMn, answering the commands that
# dataloggers.xml describes for it.
#
#   devices.sh DIR KIND:N:FILE[:unlisted] ...
#     DIR   the folder the program runs in (Mono opens port COMn as the file DIR/COMn)
#     KIND  reader  answers ID with its identity, each T with the next tag line of FILE
#           scale   answers WHO with its identity, each W with the next weight line of FILE
#           logger  answers LID with its identity, DUMP with the records of FILE
#                   (session,tag,weight a line), forgets them on CLEAR
#     N     the port number; listed under HARDWARE\DEVICEMAP\SERIALCOMM in
#           $MONO_REGISTRY_PATH (default DIR/registry) unless marked unlisted, as a
#           Bluetooth port is
#   devices.sh build   only builds modemlines.so (see modemlines.c) beside this script
# The devices run in the background until killed; their pids are in DIR/devices.pid.
set -eu
here=$(cd "$(dirname "$0")" && pwd)

respond() {   # KIND FILE: one device's end of the line, on stdin/stdout
  local kind=$1 i=0 line
  local -a data=()
  [ -f "$2" ] && mapfile -t data < "$2"
  while IFS= read -r line; do
    line=${line%$'\r'}
    case "$kind:$line" in
      reader:ID) printf 'TAG READER 1.0\r\n' ;;
      scale:WHO) printf 'WEIGH SCALE 1.0\r\n' ;;
      logger:LID) printf 'DATA LOGGER 1.0\r\n' ;;
      reader:T|scale:W)
        if [ "$i" -lt "${#data[@]}" ]; then printf '%s\r\n' "${data[$i]%$'\r'}"; i=$((i + 1)); fi ;;
      logger:DUMP) [ "${#data[@]}" -eq 0 ] || printf '%s\r\n' "${data[@]%$'\r'}" ;;
      logger:CLEAR) data=() ;;
    esac
  done
}

build() {
  [ -f "$here/modemlines.so" ] || gcc -shared -fPIC -o "$here/modemlines.so" "$here/modemlines.c" -ldl
}

case "${1:-}" in
  respond) respond "$2" "$3"; exit ;;
  build) build; exit ;;
  ""|-h|--help) sed -n '2,15p' "$0"; exit 2 ;;
esac

build
dir=$(cd "$1" && pwd); shift
reg="${MONO_REGISTRY_PATH:-$dir/registry}/LocalMachine/hardware/devicemap/serialcomm"
mkdir -p "$reg"
values="<values>"
for spec in "$@"; do
  IFS=: read -r kind n file unlisted <<< "$spec"
  file=$(cd "$(dirname "$file")" && pwd)/$(basename "$file")
  rm -f "$dir/COM$n"
  socat PTY,link="$dir/COM$n",raw,echo=0 EXEC:"bash $here/devices.sh respond $kind $file" &
  echo $! >> "$dir/devices.pid"
  [ "$unlisted" = unlisted ] || values="$values<value name=\"\\Device\\Serial$n\" type=\"string\">COM$n</value>"
done
echo "$values</values>" > "$reg/values.xml"
for spec in "$@"; do   # wait for the links
  n=$(echo "$spec" | cut -d: -f2)
  for _ in $(seq 50); do [ -e "$dir/COM$n" ] && break; sleep 0.1; done
done
