#!/usr/bin/env bash
# Starts Magister: the services it needs (tools/services.sh: MariaDB with the schema, the local
# SMTP server, the geocoding stand-in), then the program under Mono on the current display, or on
# a new Xvfb display when there is none. It builds the program and the geocoding stand-in first.
set -e
top=$(cd "$(dirname "$0")" && pwd)
dotnet build "$top/src/Magister.vbproj" -nologo -v q -clp:ErrorsOnly
dotnet build "$top/stubs/Geocoder/Geocoder.vbproj" -nologo -v q -clp:ErrorsOnly
bash "$top/tools/services.sh"
export MONO_IOMAP=all LANG=fr_FR.UTF-8
cd "$top/src/bin/Debug/net48"
if [ -n "$DISPLAY" ]; then exec mono Magister.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono Magister.exe "$@"
