#!/bin/bash
# Builds the whole suite (the native stand-ins in stubs/, then every project of Suite.sln into bin/)
# and runs every test assembly (bin/*.Tests.dll) with the xunit console runner under mono.
# The tests use DISPLAY, or xvfb-run when none is set; "bash test.sh build" only builds.
set -eo pipefail
cd "$(dirname "$0")"
# Without a display the tests run under a virtual X server of their own.
if [ -z "$DISPLAY" ] && [ "$1" != build ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" bash "$0" "$@"; fi
mkdir -p bin
for m in stubs/*/Makefile; do
    [ -f "$m" ] && make -s -C "$(dirname "$m")" OUT="$PWD/bin"
done
dotnet build Suite.sln -nologo -v q -clp:ErrorsOnly
[ "$1" = build ] && exit 0
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
tests=$(ls bin/*.Tests.dll 2>/dev/null || true)
if [ -z "$tests" ]; then echo "no test assemblies yet"; exit 0; fi
export MONO_IOMAP=all
cd bin
set +e
# One mono process per test assembly: Mono's WinForms does not survive a second assembly's forms in one process.
rc=0
# Each assembly gets its own empty HOME and temp folder: Mono's file dialog remembers its last folder in
# ~/.mono and makes thumbnails of every image there on a thread of its own.
for t in $tests; do
    scratch=$(mktemp -d)
    mkdir -p "$scratch/home" "$scratch/tmp"
    HOME="$scratch/home" TMPDIR="$scratch/tmp" mono "$runner" "$(basename "$t")" -noshadow -parallel none | tee -a /tmp/xunit-$$.log
    [ "${PIPESTATUS[0]}" = 0 ] || rc=1
    rm -rf "$scratch"
done
# The runners' summaries as one plain "N passed, N failed" line.
grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' /tmp/xunit-$$.log | tr -dc '0-9 \n' \
    | awk '{ t+=$1; e+=$2; f+=$3; s+=$4 } END { printf "%d passed, %d failed, %d skipped\n", t-e-f-s, e+f, s }'
rm -f /tmp/xunit-$$.log
exit $rc
