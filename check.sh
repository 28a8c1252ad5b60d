#!/usr/bin/env bash
# Builds everything and runs all tests. It needs a display (xvfb-run -a bash check.sh) and root,
# for the program's tests run in a network namespace of their own, where this machine's host name
# is 127.0.0.1. Its last line reads "N passed, M failed".
set -u
cd "$(dirname "$0")"
xunit="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
for project in 001_NET2SerialBridge/tests/App.Tests.vbproj 002_NotifyClient/example/Example.csproj 002_NotifyClient/tests/NotifyClient.Tests.csproj; do
    dotnet build "$project" || exit 1
done

passed=0 failed=0 status=0
# Runs one xunit command line and adds up its summary.
run() {
    local log counts
    log=$(mktemp)
    "$@" 2>&1 | tee "$log"
    [ "${PIPESTATUS[0]}" = 0 ] || status=1
    counts=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$log" | awk -F '[:,] *' '{print $2 - $6 - $8, $4 + $6}')
    rm -f "$log"
    if [ -z "$counts" ]; then status=1; failed=$((failed + 1)); return; fi
    passed=$((passed + ${counts% *}))
    failed=$((failed + ${counts#* }))
}

app=001_NET2SerialBridge/tests/bin/Debug/net48
run unshare -n sh -c "ip link set lo up && LD_PRELOAD='$PWD/$app/libptymodem.so' mono '$xunit' '$app/App.Tests.dll' -noshadow"
# The coredll stand-in lies beside the example only; the library's tests find it there.
LD_LIBRARY_PATH="$PWD/002_NotifyClient/example/bin/Debug/net48" run mono "$xunit" 002_NotifyClient/tests/bin/Debug/net48/NotifyClient.Tests.dll -noshadow

echo "$passed passed, $failed failed"
[ "$status" = 0 ] && [ "$failed" = 0 ]
