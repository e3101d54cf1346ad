#!/usr/bin/env bash
# Builds one program and starts it under Mono: ./start.sh NAME [ARGUMENTS...]
# NAME is SetBasePriority, hChanger, Img2ZPL or IISLogView (or an example: BlinkNICExample,
# GroupFilesExample, HelloNetworkExample). The windows need an X display (DISPLAY).
set -euo pipefail
cd "$(dirname "$0")"
name=${1:?"usage: ./start.sh NAME [ARGUMENTS...]"}
shift
project=$( (ls */src/"$name".vbproj */example/"$name".vbproj 2>/dev/null || true) | head -n 1)
[ -n "$project" ] || { echo "no program named $name" >&2; exit 2; }
dotnet build "$project" -nologo -v q >/dev/null
dir=$(dirname "$project")/bin/Debug/net48
exe=$dir/$name.exe
# Windows always has a Desktop, where Img2ZPL saves by default; a new Linux user may have none.
mkdir -p "$HOME/Desktop"
# The programs build paths with "\"; hChanger logs to the event log, kept as files here.
export MONO_IOMAP=all
export MONO_EVENTLOG_TYPE=${MONO_EVENTLOG_TYPE:-local:$HOME/.local/share/eventlog}
exec mono "$exe" "$@"
