#!/usr/bin/env bash
# Installs what is missing, builds every part and runs every test.
set -euo pipefail
cd "$(dirname "$0")"

mancanti=""
for pacchetto in mono-devel libgdiplus xvfb openbox xdotool xdg-utils; do
  dpkg -s "$pacchetto" >/dev/null 2>&1 || mancanti="$mancanti $pacchetto"
done
if [ -n "$mancanti" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $mancanti
fi

# A display with a window manager, as on a desktop: it gives the focus back to the window under a closed dialog.
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  pgrep -x Xvfb >/dev/null || (Xvfb :99 -nolisten tcp >/dev/null 2>&1 &)
  for _ in $(seq 1 50); do
    xdotool getdisplaygeometry >/dev/null 2>&1 && break
    sleep 0.2
  done
  pgrep -x openbox >/dev/null || (openbox >/dev/null 2>&1 &)
  sleep 1
fi
export MONO_IOMAP=all

dotnet build Progetto.sln
bash stubs/setup.sh
# One test project at a time: they share the display and the stand-in server.
esito=0
for progetto in */tests/*.Tests.vbproj; do
  dotnet test "$progetto" --no-build || esito=1
done
exit $esito
