#!/usr/bin/env bash
# Installs what is missing on Debian (Mono, Xvfb), builds every part and example, and runs the
# tests under Mono, with the windows on a virtual X display when none is set.
set -euo pipefail
cd "$(dirname "$0")"

need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v Xvfb >/dev/null || need+=(xvfb)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq "${need[@]}" >/dev/null
fi

if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
  xvfb=$!
  trap 'kill $xvfb' EXIT
  export DISPLAY=:97
  sleep 1
fi
export MONO_IOMAP=all

for example in 001_BlinkNIC/example/BlinkNICExample 004_GroupFiles/example/GroupFilesExample 005_HelloNetwork/example/HelloNetworkExample; do
  dotnet build "$example.vbproj" -nologo -v q
done
dotnet test tests/Tests.vbproj -nologo
