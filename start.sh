#!/usr/bin/env bash
# Starts the program: builds it first if needed, starts the stand-ins, and runs it with Mono
# (under xvfb-run when there is no display).
set -e
cd "$(dirname "$0")"
[ -f DrasaRo/bin/Debug/net48/DrasaRo.exe ] || dotnet build DomainHunter.slnx
# Mono's thread pool starts from two threads a core, grows slowly and also serves the web requests
# (Windows has I/O threads for them): the rush checks and the stand-in's answers need a hundred.
export MONO_THREADS_PER_CPU=50
bash stubs/setup.sh
export MONO_IOMAP=all
cd DrasaRo/bin/Debug/net48
if [ -n "$DISPLAY" ]; then exec mono DrasaRo.exe; else exec xvfb-run -a -s "-screen 0 1280x800x24" mono DrasaRo.exe; fi
