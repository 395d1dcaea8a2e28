#!/bin/bash
# Builds the whole solution and runs every test under Mono; ends with "N passed, N failed".
set -e
cd "$(dirname "$0")/.."
dotnet build SollaVia.sln -nologo -v q -clp:ErrorsOnly
bash build/servicos.sh
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export LANG=pt_BR.UTF-8 FONTCONFIG_FILE="$PWD/build/fontes.conf"
x=""; [ -n "$DISPLAY" ] || x="xvfb-run -a"
set +e
$x mono "$runner" SollaVia.Tests/bin/Debug/SollaVia.Tests.dll -parallel none -xml build/resultado.xml
rc=$?
passed=$(grep -o 'passed="[0-9]*"' build/resultado.xml | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' build/resultado.xml | head -1 | tr -dc 0-9)
echo "${passed:-0} passed, ${failed:-0} failed"
exit $rc
