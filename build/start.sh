#!/bin/bash
# Starts the program: builds it if needed, starts the local services, and runs SollaVia.exe from its folder
# under Mono, on the display there is or under xvfb-run when there is none.
set -e
cd "$(dirname "$0")/.."
[ -f SollaVia/bin/Debug/SollaVia.exe ] || dotnet build SollaVia.sln -nologo -v q -clp:ErrorsOnly
bash build/servicos.sh
# the monitor grid opens result folders with the desktop's opener
command -v xdg-open >/dev/null || DEBIAN_FRONTEND=noninteractive apt-get install -y -qq xdg-utils >/dev/null
# the forms' font: Liberation Sans in place of Microsoft Sans Serif (build/fontes.conf)
[ -f /usr/share/fonts/truetype/liberation/LiberationSans-Regular.ttf ] || DEBIAN_FRONTEND=noninteractive apt-get install -y -qq fonts-liberation >/dev/null
export FONTCONFIG_FILE="$PWD/build/fontes.conf"
cd SollaVia/bin/Debug
export LANG=pt_BR.UTF-8
if [ -n "$DISPLAY" ]; then exec mono SollaVia.exe; else exec xvfb-run -a -s "-screen 0 1280x1024x24" mono SollaVia.exe; fi
