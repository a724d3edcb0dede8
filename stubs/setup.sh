# Sourced by ../start and ../tests/run: installs what this machine lacks (Mono, Xvfb, socat, and
# openbox, a window manager, for the tests), and builds the pty shim (ptyshim.c) that lets Mono
# open the camera stand-in's pseudo-terminal.
if ! dpkg -s mono-devel xvfb socat openbox >/dev/null 2>&1; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q mono-devel xvfb socat openbox
fi
stubs="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
mkdir -p "$stubs/obj"
gcc -shared -fPIC -o "$stubs/obj/ptyshim.so" "$stubs/ptyshim.c" -ldl
export SHIM="$stubs/obj/ptyshim.so" MONO_IOMAP=all
