#!/bin/bash
# Builds the whole suite (Enterprise.sln), starts the database when db/start.sh exists, runs every
# test assembly tests/*/bin/**/*.Tests.dll under Mono with xunit.console (in Xvfb, as some tests
# make forms) and ends with one line "N passed, N failed". Exits non-zero on any failure.
set -u
cd "$(dirname "$0")"
root=$PWD
export MONO_IOMAP=all LANG=pt_BR.UTF-8 LC_ALL=pt_BR.UTF-8  # the code expects Brazilian dates and numbers
export TMPDIR=$(mktemp -d /tmp/suite_tests_XXXXXX)  # a temp folder of this run (programs keep their running-instance mark there)
export MONO_REGISTRY_PATH=$TMPDIR/registry  # and a registry of its own (db/settings.sh writes the programs' keys there)
export PATH="$root/stubs/vbnc:$root/stubs/calc:$PATH"

if ! dotnet build Enterprise.sln -nologo -v q -clp:ErrorsOnly; then
    echo "build failed"
    exit 1
fi

if [ -f db/start.sh ]; then
    bash db/start.sh || { echo "db/start.sh failed"; exit 1; }
fi

runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
[ -f "$runner" ] || { echo "xunit.runner.console 2.9.3 not restored: $runner"; exit 1; }
xvfb=()
command -v xvfb-run >/dev/null && xvfb=(xvfb-run -a)

passed=0
failed=0
for dll in $(find tests -path '*/bin/*' -name '*.Tests.dll' | sort); do
    # each part's tests get a database of their own: schema.sql, that part's db files, seed.sql
    part=$(basename "$dll" .Tests.dll)
    case $part in
        DraneRio) files=$(cd db && ls d009_*.sql 2>/dev/null | tr '\n' ' ') ;;
        BelneTecAPI) files=belnetec.sql ;;
        *) files=$(cd db && ls 2>/dev/null | grep -ix "${part%80}.sql") ;;
    esac
    echo "== $part $(date +%T)"  # where a run stands, when its output is cut
    export DB_NAME=test_${part,,} DB_FILES="$files"
    bash db/start.sh --reset >/dev/null || { echo "db/start.sh failed for $part"; failed=$((failed + 1)); continue; }
    out=$(cd "$(dirname "$dll")" && timeout 1800 "${xvfb[@]}" mono "$runner" "$(basename "$dll")" -noshadow 2>&1)
    echo "$out"
    summary=$(echo "$out" | grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' | tail -1)
    if [ -z "$summary" ]; then
        echo "no summary from $dll"
        failed=$((failed + 1))
        continue
    fi
    read -r total errors fails skipped <<<"$(echo "$summary" | grep -oE '[0-9]+' | tr '\n' ' ')"
    passed=$((passed + total - fails - skipped))
    failed=$((failed + fails + errors))
done

echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
