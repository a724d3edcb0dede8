#!/usr/bin/env bash
# Starts the camera stand-in (camera/Camera.vb) on a socat pseudo-terminal pair: the tool opens
# PORT, the stand-in the other end (in stubs/obj), with the pty shim preloaded. Runs until stopped.
# Usage: stubs/camera.sh PORT MODEL VERSION ["COMMAND PREFIX=LINE|LINE..."]...
set -e
. "$(dirname "$0")/setup.sh"
dotnet build -v q -o "$stubs/obj/camera" "$stubs/camera/Camera.vbproj" >/dev/null
end="$stubs/obj/${1##*/}.camera"
socat pty,raw,echo=0,link="$1" pty,raw,echo=0,link="$end" &
socat=$!
trap 'kill $socat $camera 2>/dev/null' EXIT
trap exit INT TERM
while [ ! -e "$end" ]; do sleep 0.1; done
LD_PRELOAD="$SHIM" mono "$stubs/obj/camera/Camera.exe" "$end" "${@:2}" &
camera=$!
wait $camera
