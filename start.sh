#!/bin/bash
# Starts the program under Mono against the hardware stand-in (stubs/), in a run folder ($RUN_DIR,
# default ./run) holding the pty pairs COM6/DEV6, COM2/DEV2, COM7/DEV7, the panel FIFO and
# standin.log. Builds what is missing or older than its sources, installs the shipped data to
# /NANDFlash without overwriting changed files, and runs under xvfb-run when DISPLAY is unset
# (1024x768: Mono places forms at 22,22 and cascades child forms, so 800x480 would cut them), writing the display used to RUN/display (its X authority to RUN/Xauthority).
#   ./start.sh                  stand-in and program; the stand-in stops when the program exits
#   ./start.sh --standin-only   prepares the run folder, starts the stand-in, prints nothing else
#   ./start.sh --stop           stops what a --standin-only start left running
ROOT=$(cd "$(dirname "$0")" && pwd)
RUN=$(mkdir -p "${RUN_DIR:-$ROOT/run}" && cd "${RUN_DIR:-$ROOT/run}" && pwd)
BUILD=$ROOT/build
EXE=$ROOT/src/bin/Debug/net48/Calibrator.exe
STANDIN=$ROOT/stubs/HardwareStandIn/bin/Debug/net48/HardwareStandIn.exe

stop() { [ -f "$RUN/pids" ] && kill $(cat "$RUN/pids") 2>/dev/null; rm -f "$RUN/pids"; }
stop
[ "$1" = --stop ] && exit 0

# build <output> <project folder> [more sources]: dotnet build when the output is missing or stale
build() {
	[ -f "$1" ] && [ -z "$(find "${@:2}" -type f -newer "$1" -not -path '*/obj/*' -not -path '*/bin/*' | head -1)" ] && return
	dotnet build "$2" -nologo -v q >"$RUN/build.log" 2>&1 || { cat "$RUN/build.log" >&2; exit 1; }
}
[ "$1" = --standin-only ] || build "$EXE" "$ROOT/src" "$ROOT"/stubs/*.vb
build "$STANDIN" "$ROOT/stubs/HardwareStandIn"
# lib <library> <C source>: gcc when the library is missing or stale
lib() { [ "$1" -nt "$2" ] || gcc -shared -fPIC -O2 -o "$1" "$2" -ldl || exit 1; }
mkdir -p "$BUILD"
lib "$BUILD/libcoredll.so" "$ROOT/stubs/coredll.c"
lib "$BUILD/ptyshim.so" "$ROOT/stubs/ptyshim.c"

# The USB drive and the network update share (Settings.networkUpdatePath under MONO_IOMAP) are
# folders on this machine.
mkdir -p /NANDFlash/Settings /NANDFlash/CalBackup /USBDisk /updates.example/c/SoftwareDev/Calibrator/Calibrator/bin/Release
[ -d "$ROOT/data/NANDFlash" ] && cp -rn "$ROOT/data/NANDFlash/." /NANDFlash/ 2>/dev/null
[ -s /NANDFlash/Settings/signal_generator_address.dat ] || echo 127.0.0.1 >/NANDFlash/Settings/signal_generator_address.dat

rm -f "$RUN"/COM[267] "$RUN"/DEV[267] "$RUN/panel" "$RUN/standin.log" "$RUN/display"
for n in 6 2 7; do
	socat pty,link="$RUN/COM$n",raw,echo=0 pty,link="$RUN/DEV$n",raw,echo=0 </dev/null >>"$RUN/socat.log" 2>&1 &
	echo $! >>"$RUN/pids"
done
mkfifo "$RUN/panel"
# The printer port LPT1: is a file in the run folder that the program prints into.
[ -e "$RUN/LPT1:" ] || : >"$RUN/LPT1:"
for i in $(seq 50); do [ -e "$RUN/DEV6" ] && [ -e "$RUN/DEV2" ] && [ -e "$RUN/DEV7" ] && break; sleep 0.1; done
mono "$STANDIN" "$RUN" </dev/null >>"$RUN/standin.out" 2>&1 &
echo $! >>"$RUN/pids"
for i in $(seq 100); do grep -qs "stand-in ready" "$RUN/standin.log" && break; sleep 0.1; done
[ "$1" = --standin-only ] && exit 0

trap stop EXIT
cd "$RUN" || exit 1
run=(env MONO_IOMAP=all LD_PRELOAD="$BUILD/ptyshim.so" LD_LIBRARY_PATH="$BUILD${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}" mono "$EXE")
if [ -z "$DISPLAY" ]; then
	xvfb-run -a -f "$RUN/Xauthority" -s "-screen 0 1024x768x24" sh -c 'echo "$DISPLAY" >display; exec "$@"' sh "${run[@]}"
else
	echo "$DISPLAY" >display; "${run[@]}"
fi
