#!/usr/bin/env bash
# Installs what is missing, builds CommonUtility with its tests, and runs them under Mono inside
# xvfb-run. Needs root (apt-get, /etc/hosts, cupsd).
set -euo pipefail
cd "$(dirname "$0")/.."
missing=""
for pkg in mono-complete libmono-sqlite4.0-cil xvfb xauth x11-utils gcc cups printer-driver-cups-pdf poppler-utils; do
  dpkg -s "$pkg" >/dev/null 2>&1 || missing="$missing $pkg"
done
if [ -n "$missing" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $missing
fi
# clsMailing sends to smtp.mailhost.example: point that name at this machine.
grep -q "smtp.mailhost.example" /etc/hosts || echo "127.0.0.1 smtp.mailhost.example" >> /etc/hosts
# A default PDF printer (cups-pdf writes to ~/PDF), for the print and preview jobs.
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 30); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 1; done
if ! lpstat -d 2>/dev/null | grep -q "destination: PDF"; then
  lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E
  lpadmin -d PDF
fi
dotnet build tests/Tests.vbproj
cd tests/bin/Debug/net48
# The runner starts once the display answers; a display that never answers gets a fresh Xvfb, up
# to three times, and Xvfb's own errors are printed.
nodisplay=$(mktemp -u)
xvfblog=$(mktemp)
trap 'rm -f "$xvfblog"' EXIT
for try in 1 2 3; do
  status=0
  NODISPLAY=$nodisplay MONO_IOMAP=all xvfb-run -a -e "$xvfblog" sh -c \
    'for i in $(seq 20); do xdpyinfo >/dev/null 2>&1 && break; sleep 1; done
     xdpyinfo >/dev/null 2>&1 || { echo "no X display at $DISPLAY" >&2; touch "$NODISPLAY"; exit 1; }
     exec mono xunit.console.exe Tests.dll -noappdomain -parallel none "$@"' sh "$@" || status=$?
  [ -e "$nodisplay" ] || exit "$status"
  cat "$xvfblog" >&2
  rm -f "$nodisplay"
  : > "$xvfblog"
  sleep 5
done
exit 1
