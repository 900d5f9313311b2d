#!/usr/bin/env bash
# Builds all four parts and the stand-ins, starts the stand-ins and runs the tests (under Xvfb when
# there is no display).
set -e
cd "$(dirname "$0")"
dotnet build DomainHunter.slnx
# Mono's thread pool starts from two threads a core, grows slowly and also serves the web requests
# (Windows has I/O threads for them): the rush checks and the stand-in's answers need a hundred.
export MONO_THREADS_PER_CPU=50
bash stubs/setup.sh
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then
  dotnet test DomainHunter.slnx --no-build "$@"
else
  xvfb-run -a -s "-screen 0 1280x800x24" dotnet test DomainHunter.slnx --no-build "$@"
fi
