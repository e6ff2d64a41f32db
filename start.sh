#!/usr/bin/env bash
# Starts RENLEZA as a user does: the E3 stand-in with a project open (the sample project unless a
# project file is given), then the program. Closing the program closes the stand-in.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# RENLEZA finds PROJECT complete's paths under %LOCALAPPDATA%, which Mono leaves unset: Mono's own.
export LOCALAPPDATA=${LOCALAPPDATA:-${XDG_DATA_HOME:-$HOME/.local/share}}
# Mono keeps HKEY_LOCAL_MACHINE in /etc/mono/registry, which only root may write.
[ "$(id -u)" = 0 ] || export MONO_REGISTRY_PATH=${MONO_REGISTRY_PATH:-$HOME/.mono/machine-registry}
bin=RENLEZA/src/bin/Release/net48
marking="stubs/MPrintPro/bin/Release/net48/MPrintPRO.exe stubs/ProjectComplete/bin/Release/net48/ProjectComplete.exe"
ls "$bin/RENLEZA.exe" $marking >/dev/null 2>&1 || dotnet build RENLEZA.slnx -c Release -nologo -v q
./setup-printer.sh
# The stand-ins of M-Print PRO and PROJECT complete, registered where RENLEZA looks for them.
for program in $marking; do mono "$program" --install; done
project=$(realpath "${1:-stubs/E3/SampleProject.e3s}")
fifo=$(mktemp -u) && mkfifo "$fifo"
mono "$bin/E3Standin.exe" "$project" < "$fifo" &
standin=$!
exec 3>"$fifo" && rm "$fifo"
for _ in $(seq 100); do [ -e "${TMPDIR:-/tmp}/E3Standin/$standin" ] && break; sleep 0.1; done
mono "$bin/RENLEZA.exe" || true
exec 3>&-
wait "$standin"
