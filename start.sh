#!/bin/bash
# Starts Quavono (default) or the updater QuavonoMàJ2 under Mono, with Xvfb where there is no display.
# Builds first when the program is not built yet.
set -e
cd "$(dirname "$0")"
# The stand-in of cmd.exe (stubs/cmd), which the program starts by name.
export PATH="$PWD/stubs/cmd:$PATH"
prog="${1:-Quavono}"
if [ "$prog" = "Quavono" ]; then proj=001_Quavono/src/Quavono.vbproj; else proj=002_QuavonoMJ2/src/QuavonoMJ2.vbproj; fi
[ -f "run/Zentadex2Core/app/$prog.exe" ] || dotnet build -v q -clp:ErrorsOnly "$proj"
mkdir -p run/Zentadex2Core/fwt run/Zentadex2Data
# The local PostgreSQL that holds the .pgloc base.
bash stubs/postgres/pg-start.sh
cd run/Zentadex2Core/app
# The runtime under the program's name, so that the system sees the process as the program itself
# (the updater waits for a process named Quavono).
[ -x "./$prog" ] || cp /usr/bin/mono-sgen "./$prog"
export MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" "./$prog" "$prog.exe"; fi
exec "./$prog" "$prog.exe"
