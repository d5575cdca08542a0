#!/usr/bin/env bash
# Lays out the run folder run/ under the file names the programs use, then starts one program in it:
#   bash run.sh 001|002|003     (bash run.sh alone only lays out the folder)
# 001 gets the display stand-in on /dev/ttyUSB0 first. Build first: dotnet build VALMEREX.sln
set -e
top=$(cd "$(dirname "$0")" && pwd)
run=$top/run
dir='C:\VALMEREX_PL-200_VFD\'
mkdir -p "$run"
gcc -shared -fPIC -o "$run/${dir}lmdfu.dll" "$top/stubs/lmdfu.c"
cp "$top/stubs/lmusbdll.dll" "$run/${dir}lmusbdll.dll"
cp "$top/stubs/cmd" "$run/cmd"
# The file dialogs' InitialDirectory C:\VALMEREX_PL-200_VFD\ is the run folder itself.
ln -sfn . "$run/$dir"
# Mono's process start turns the backslashes of 001's Shell line into slashes: the programmers are
# started as C:/VALMEREX_PL-200_VFD/..., which leads back to the same files.
mkdir -p "$run/C:/VALMEREX_PL-200_VFD"
for program in "002_VALMEREX/src/bin/Debug/net48/PL-200 VFD USB DFU Programmer.exe" \
	"003_VALMEREX/src/bin/Debug/net48/PL-200 VFD UART DFU Programmer.exe"; do
	starter="$run/$dir$(basename "$program")"
	printf '#!/bin/sh\nexec mono "%s"\n' "$top/$program" > "$starter"
	chmod +x "$starter"
	ln -sfn "../../$dir$(basename "$program")" "$run/C:/VALMEREX_PL-200_VFD/$(basename "$program")"
done
[ -n "$1" ] || exit 0
if [ -z "$DISPLAY" ]; then
	exec xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" bash "$0" "$@"
fi
cd "$run"
export LD_LIBRARY_PATH=$run
case "$1" in
001)
	python3 "$top/stubs/vfd.py" /dev/ttyUSB0 &
	display=$!
	sleep 1
	mono "$top/001_VALMEREX/src/bin/Debug/net48/VALMEREX.exe" || true
	# A DFU button ends 001 and starts 002 or 003: wait for it before the display goes.
	while pgrep -f "DFU Programmer.exe" > /dev/null; do sleep 1; done
	kill $display ;;
002) mono "$top/002_VALMEREX/src/bin/Debug/net48/PL-200 VFD USB DFU Programmer.exe" ;;
003) mono "$top/003_VALMEREX/src/bin/Debug/net48/PL-200 VFD UART DFU Programmer.exe" ;;
esac
