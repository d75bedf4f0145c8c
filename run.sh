#!/usr/bin/env bash
# Builds everything, then "./run.sh test" runs the tests on an Xvfb display of their own and
# "./run.sh start" starts the example host on $DISPLAY (on an Xvfb display of its own when unset).
set -euo pipefail
cd "$(dirname "$0")"

missing=()
for package in mono-devel libmono-system-windows-forms4.0-cil xvfb xdotool gcc libx11-dev libxtst-dev; do
    dpkg-query -W -f '${Status}' "$package" 2>/dev/null | grep -q "ok installed" || missing+=("$package")
done
if [ ${#missing[@]} -gt 0 ]; then
    sudo=""; [ "$(id -u)" = 0 ] || sudo=sudo
    $sudo apt-get update -qq
    DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y -qq "${missing[@]}" >/dev/null
fi

mkdir -p stubs/bin
gcc -shared -fPIC -Wall -o stubs/bin/libuser32.so stubs/user32.c -lX11 -lXtst -lpthread
gcc -shared -fPIC -Wall -o stubs/bin/libkernel32.so stubs/kernel32.c
export LD_LIBRARY_PATH="$PWD/stubs/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"

start_xvfb() {
    local number=90
    while [ -e "/tmp/.X11-unix/X$number" ]; do number=$((number + 1)); done
    Xvfb ":$number" -screen 0 1024x768x24 -noreset >/dev/null 2>&1 &
    trap "kill $!" EXIT
    export DISPLAY=":$number"
    while [ ! -e "/tmp/.X11-unix/X$number" ]; do sleep 0.1; done
}

case "${1:-test}" in
start)
    dotnet build -nologo -v q example/X10Host.vbproj >/dev/null
    [ -n "${DISPLAY:-}" ] || start_xvfb
    mono example/bin/Debug/net48/X10Host.exe
    ;;
test)
    dotnet build -nologo -v q tests/X10MausTastatur.Tests.vbproj >/dev/null
    start_xvfb
    packages="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"
    runner="${packages%/}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
    status=0
    mono "$runner" tests/bin/Debug/net48/X10MausTastatur.Tests.dll -parallel none -noappdomain -xml tests/bin/result.xml || status=$?
    # The tests take the console over while they run, so the failures and the count are read from
    # the result file; the count as "N passed, N failed" alone on a line.
    python3 -c '
import xml.etree.ElementTree as tree
results = tree.parse("tests/bin/result.xml").getroot()
for test in results.iter("test"):
    if test.get("result") == "Fail":
        print("FAILED", test.get("name"), test.findtext("failure/message"), test.findtext("failure/stack-trace"), sep="\n")
counts = results.find("assembly")
print(counts.get("passed"), "passed,", int(counts.get("failed")) + int(counts.get("errors")), "failed")
'
    exit $status
    ;;
esac
