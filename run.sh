#!/usr/bin/env bash
# bash run.sh test   builds both programs and runs all tests
# bash run.sh start  builds both programs and starts Drum Tab Printer
# Either way it first starts what the programs need on this machine, unless it runs already: an
# X display (xvfb-run on a free display when DISPLAY is unset), cupsd with the PDF printer, and
# the stub update server on 127.0.0.1:8765. The Mono settings it exports reach Updater.exe too.
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit XMODIFIERS=@im=none

# -noreset: an X server resets when its last client leaves, and a program that connects while it
# resets (the Updater, or DrumTabPrinter started again by it) finds no display.
if [ -z "$DISPLAY" ]; then
  exec xvfb-run -a -s "-screen 0 1024x768x24 -noreset" bash "$0" "$@"
fi
if ! lpstat -d 2>/dev/null | grep -q PDF; then
  pgrep -x cupsd >/dev/null || cupsd
  sleep 2
  lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
  lpadmin -d PDF
fi
if ! (exec 3<>/dev/tcp/127.0.0.1/8765) 2>/dev/null; then
  python3 -m http.server 8765 --bind 127.0.0.1 --directory stubs/update_server >/dev/null 2>&1 &
  sleep 1
fi

case "$1" in
  test)
    dotnet test tests/Tests.vbproj ;;
  start)
    for project in stubs/mono-webkit/mono-webkit.csproj 002_Updater/src/Updater.vbproj 001_DrumTabPrinter/src/DrumTabPrinter.vbproj; do
      dotnet build -nologo -v q "$project"
    done
    mono bin/DrumTabPrinter.exe ;;
  *)
    echo "usage: bash run.sh test|start" >&2; exit 2 ;;
esac
