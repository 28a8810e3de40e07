#!/usr/bin/env bash
# Builds everything, lays out the run folder and starts one program:
#   bash start.sh simulador | gpu | lanvobex | autorizador
# run/            GPU.EXE, GPU.ini and the simulator
# run/LanvoBex/   the network folder named by GPU.ini: LanvoBex.exe, LanvoBex.ini, Req/ and the
#                 PIN pad stand-in libppsetis.so (card and PIN from run/LanvoBex/pinpad.txt)
# The authorizer stand-in (stubs/autorizador) is started on 127.0.0.1:7001 unless already there.
set -euo pipefail
cd "$(dirname "$0")"
pkgs="mono-runtime mono-devel libmono-system-windows-forms4.0-cil libmono-system-web4.0-cil
  libmono-system-data4.0-cil xvfb xauth gcc libc6-dev"
if ! dpkg -s $pkgs >/dev/null 2>&1; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $pkgs
fi
dotnet build PDV.sln -c Release >/dev/null
mkdir -p run/LanvoBex/Req
copia() { # bin folder, destination: the .ini files are not overwritten, they keep their settings
  for f in "$1"/*; do
    case "$f" in *.ini) cp -n "$f" "$2/" ;; *) cp -r "$f" "$2/" ;; esac
  done
}
copia VELMENIA/src/bin/Release run
copia RENTETROSimuladorPDV/src/bin/Release run
copia LanvoBex/src/bin/Release run/LanvoBex
gcc -shared -fPIC -o run/LanvoBex/libppsetis.so stubs/ppsetis/ppsetis.c
export MONO_IOMAP=all MONO_MANAGED_WATCHER=1
if [ "${1:-}" != autorizador ] && ! (echo >/dev/tcp/127.0.0.1/7001) 2>/dev/null; then
  mono stubs/autorizador/bin/Release/Autorizador.exe &
  trap 'kill $! 2>/dev/null' EXIT
fi
x=()
[ -n "${DISPLAY:-}" ] || x=(xvfb-run -a -s "-screen 0 1024x768x24 -noreset")
case "${1:-}" in
  simulador) cd run && "${x[@]}" mono RENTETROSimuladorPDV.exe ;;
  gpu) cd run && "${x[@]}" mono GPU.EXE ;;
  lanvobex) cd run/LanvoBex && "${x[@]}" mono LanvoBex.exe ;;
  autorizador) exec mono stubs/autorizador/bin/Release/Autorizador.exe ;;
  *) echo "usage: bash start.sh simulador | gpu | lanvobex | autorizador"; exit 2 ;;
esac
