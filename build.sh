#!/bin/bash
# Builds every part and the stand-ins in stubs/, runs the tests, or starts a program.
#   ./build.sh                         build everything
#   ./build.sh test                    build, then run all tests (own HOME, own PID namespace, Xvfb)
#   ./build.sh start RunFromSetup PROGRAM [ARGS...]   build, then start the launcher
#   ./build.sh start BrireTia          build, then start it in its own PID namespace after the
#                                      installer stand-in
set -eo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
OUT=bin/Debug/net48
export MONO_IOMAP=all
export LD_LIBRARY_PATH=$ROOT/stubs/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}
export PATH=$ROOT/stubs/bin:$PATH

build() {
    mkdir -p stubs/lib
    for lib in XtraCache XtraRam user32; do
        gcc -Wall -shared -fPIC -O2 -o stubs/lib/lib$lib.so stubs/$lib.c -lpthread -lgdiplus
    done
    dotnet build BrireTia.slnx -nologo -v q -clp:NoSummary
}

# Xvfb when there is no display.
XVFB=()
[ -n "$DISPLAY" ] || XVFB=(xvfb-run -a)

case "$1" in
"")
    build
    ;;
test)
    build
    runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe)
    export HOME=$(mktemp -d)
    mono stubs/InstallKeys/$OUT/InstallKeys.exe
    status=0
    "${XVFB[@]}" unshare --pid --fork --mount-proc mono "$runner" tests/Libs.Tests/$OUT/Libs.Tests.dll tests/BrireTia.Tests/$OUT/BrireTia.Tests.dll \
        -noshadow -parallel none | tee "$HOME/test.log" || status=$?
    grep -E "^=== TEST EXECUTION SUMMARY|Total:" "$HOME/test.log" >/dev/null || status=1
    awk '/Total: / { gsub(",", ""); for (i = 1; i < NF; i++) { if ($i == "Total:") t += $(i+1); if ($i == "Failed:" || $i == "Errors:") f += $(i+1) } }
         END { print t - f " passed, " f " failed" }' "$HOME/test.log"
    exit $status
    ;;
start)
    build
    program=$2
    shift 2
    case "$program" in
    RunFromSetup)
        "${XVFB[@]}" mono src/RunFromSetup/$OUT/RunFromSetup.exe "$@"
        ;;
    BrireTia)
        mono stubs/InstallKeys/$OUT/InstallKeys.exe
        "${XVFB[@]}" unshare --pid --fork --mount-proc mono src/BrireTia/$OUT/BrireTia.exe "$@"
        ;;
    *)
        echo "start RunFromSetup PROGRAM [ARGS...] | start BrireTia" >&2
        exit 2
        ;;
    esac
    ;;
*)
    echo "usage: ./build.sh [test | start RunFromSetup PROGRAM [ARGS...] | start BrireTia]" >&2
    exit 2
    ;;
esac
