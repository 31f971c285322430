#!/usr/bin/env bash
# Builds the program, lays it into <base>/CONFIG beside a copy of the sample server bundle
# (stubs/bundle, copied only where the base folder lacks a file), registers the Apache2 and
# MySQL services as Stopped in the service-manager stand-in where they aren't yet, and starts
# it with mono under Xvfb. BASE picks the base folder; arguments go to the program (-I, -U).
set -e
cd "$(dirname "$0")"
BASE=${BASE:-/tmp/cymevio}
dotnet build src/CymeVio.vbproj -nologo -v q
mkdir -p "$BASE/CONFIG"
cp -rn stubs/bundle/. "$BASE/"
cp -r src/bin/Debug/net48/. "$BASE/CONFIG/"
export TEMP=${TEMP:-/tmp} MONO_IOMAP=all SERVICES_DIR=${SERVICES_DIR:-/tmp/services}
mkdir -p "$SERVICES_DIR"
for s in Apache2 MySQL; do [ -f "$SERVICES_DIR/$s" ] || echo Stopped > "$SERVICES_DIR/$s"; done
exec xvfb-run -a mono "$BASE/CONFIG/CymeVio.exe" "$@"
