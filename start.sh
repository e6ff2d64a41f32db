#!/usr/bin/env bash
# Starts RENLEZA as a user does: the E3 stand-in with a project open (the sample project unless a
# project file is given), then the program. Closing the program closes the stand-in.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
bin=001_RENLEZA/src/bin/Release/net48
[ -f "$bin/RENLEZA.exe" ] || dotnet build RENLEZA.slnx -c Release -nologo -v q
./setup-printer.sh
project=$(realpath "${1:-stubs/E3/SampleProject.e3s}")
fifo=$(mktemp -u) && mkfifo "$fifo"
mono "$bin/E3Standin.exe" "$project" < "$fifo" &
standin=$!
exec 3>"$fifo" && rm "$fifo"
for _ in $(seq 100); do [ -e "${TMPDIR:-/tmp}/E3Standin/$standin" ] && break; sleep 0.1; done
mono "$bin/RENLEZA.exe" || true
exec 3>&-
wait "$standin"
