#!/usr/bin/env bash
# Starts the plain stand-in for the valve-controller board (a device this machine lacks) on a socat
# pty pair, builds what is missing (the stand-in, the LD_PRELOAD library ptyshim.so), links the
# program's end of the pty as COM<n> in the program's folder (the file the port name COM<n> opens
# under Mono, since the program works in its own folder) and, as root,
# as /dev/ttyUSB<n>, and prints the line that starts the program against it.
# Usage: stubs/board-start.sh [version string] [n|none]   (BOARD_DIR: where the pty links and log go)
set -eu
version=${1:-OBE50_FW_v40.03.02}; n=${2:-3}
stubs=$(cd "$(dirname "$0")" && pwd); repo=$(dirname "$stubs"); prog=$repo/SolneBex/bin/Debug
dir=${BOARD_DIR:-/tmp/board-standin}; mkdir -p "$dir"
shim=$stubs/ptyshim/ptyshim.so; exe=$stubs/BoardStandIn/bin/Debug/net48/BoardStandIn.exe
[ "$shim" -nt "$stubs/ptyshim/ptyshim.c" ] || gcc -shared -fPIC -O2 -o "$shim" "$stubs/ptyshim/ptyshim.c" -ldl
[ -f "$exe" ] || dotnet build "$stubs/BoardStandIn" -nologo -v quiet >/dev/null
if [ -f "$dir/pids" ]; then kill $(cat "$dir/pids") 2>/dev/null || true; sleep 0.3; fi
rm -f "$dir/board" "$dir/port"
socat pty,raw,echo=0,link="$dir/board" pty,raw,echo=0,link="$dir/port" >"$dir/socat.log" 2>&1 &
socat_pid=$!
for _ in $(seq 50); do [ -e "$dir/board" ] && [ -e "$dir/port" ] && break; sleep 0.1; done
mono "$exe" "$dir/board" "$version" >"$dir/board.log" 2>&1 &
echo "$socat_pid $!" >"$dir/pids"
pty=$(readlink -f "$dir/port")
if [ "$n" != none ]; then
  ln -sfn "$pty" "$prog/COM$n"
  [ "$(id -u)" != 0 ] || ln -sfn "$pty" "/dev/ttyUSB$n"
fi
echo "board stand-in '$version' answers on $pty (requests: $dir/board.log; stop: kill $(cat "$dir/pids"))"
echo "start the program with:"
echo "  cd $prog && MONO_IOMAP=all FONTCONFIG_FILE=$stubs/fonts.conf LD_PRELOAD=$shim xvfb-run -a mono SolneBex.exe COM=$n"
