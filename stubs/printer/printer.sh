#!/bin/sh
# Stand-in for the handheld's Bluetooth printer: a pseudo-terminal pair from socat. Give the first end
# as the printer's port in ccmartRF's print screen; what the printer would print arrives at the second
# (cat it). Mono opens the pty only with ptyshim.so preloaded: LD_PRELOAD=stubs/printer/ptyshim.so.
# Usage: stubs/printer/printer.sh [port] [paper]   (defaults /tmp/ccmartRF-printer, /tmp/ccmartRF-paper)
exec socat pty,raw,echo=0,link="${1:-/tmp/ccmartRF-printer}" pty,raw,echo=0,link="${2:-/tmp/ccmartRF-paper}"
