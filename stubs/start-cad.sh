#!/bin/sh
# STAND-IN for a running AutoCAD or BricsCAD (a CAD system is not rebuilt): starts a process
# named acad or bricscad (a copy of sleep, since Mono names a process after its executable
# file) and writes the version that this CAD reports into its state file
# ${TMPDIR:-/tmp}/<name>.cadstate, which the automation stand-in in HostStubs reads and fills.
# Usage: start-cad.sh acad|bricscad ["24.1s (x64)"]      Prints the process ID (stop with kill).
name=${1:?acad or bricscad}
dir=${TMPDIR:-/tmp}
mkdir -p "$dir/cadstub"
printf 'Version=%s\n' "${2:-24.1s (x64)}" > "$dir/$name.cadstate"
cp "$(command -v sleep)" "$dir/cadstub/$name"
"$dir/cadstub/$name" infinity >/dev/null 2>&1 &
echo $!
