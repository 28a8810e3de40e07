#!/usr/bin/env bash
# Builds everything, lays out the run folder and starts one program:
#   bash start.sh gpu | lanvobex | simulador
# run/            GPU.EXE, GPU.ini and the simulator
# run/LanvoBex/   the network folder named by GPU.ini: LanvoBex.exe and its Req folder
set -euo pipefail
cd "$(dirname "$0")"
pkgs="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-web4.0-cil
  libmono-system-data4.0-cil xvfb xauth"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $pkgs
fi
dotnet build PDV.sln -c Release >/dev/null
mkdir -p run/LanvoBex/Req
cp -r 001_VELMENIA/src/bin/Release/. run/
export MONO_IOMAP=all MONO_MANAGED_WATCHER=1
x=()
[ -n "${DISPLAY:-}" ] || x=(xvfb-run -a -s "-screen 0 1024x768x24")
case "${1:-}" in
  gpu) cd run && exec "${x[@]}" mono GPU.EXE ;;
  *) echo "usage: bash start.sh gpu | lanvobex | simulador"; exit 2 ;;
esac
