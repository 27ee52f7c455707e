#!/bin/bash
# Builds both parts and the tests, then runs every test under Mono (and Xvfb where there is no display).
set -e
cd "$(dirname "$0")"
# The stand-in of cmd.exe (stubs/cmd), which the program starts by name.
export PATH="$PWD/stubs/cmd:$PATH"
dotnet build -v q -clp:ErrorsOnly 002_QuavonoMJ2/src/QuavonoMJ2.vbproj
dotnet build -v q -clp:ErrorsOnly 001_Quavono/src/Quavono.vbproj
dotnet build -v q -clp:ErrorsOnly 001_Quavono/tests/QuavonoTests.vbproj
# The local PostgreSQL of the .pgloc base.
bash stubs/postgres/pg-start.sh
cd run/Zentadex2Core/app
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" mono QuavonoTests.exe "$@"; fi
exec mono QuavonoTests.exe "$@"
