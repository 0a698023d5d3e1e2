#!/usr/bin/env bash
# Builds the solution and runs the tests under a virtual display with a window manager (Mono's
# SendKeys needs an active window). Each run gets an empty HOME, so that Mono's registry
# (GetSetting/SaveSetting) and the app-data folder start empty. Ends with "N passed, N failed".
# Extra arguments go to the xunit console runner (e.g. -method "*Snooze*").
set -u
cd "$(dirname "$0")/.."
dotnet build FollowUpReminders.sln -nologo -v q || exit 1
runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe) || exit 1
testhome=$(mktemp -d)
log="$testhome/xunit.log"
xvfb-run -a env -u XDG_CONFIG_HOME -u XDG_DATA_HOME HOME="$testhome" MONO_IOMAP=all \
  bash -c 'openbox >/dev/null 2>&1 & sleep 1; mono "$@"; status=$?; kill %1 2>/dev/null; exit $status' _ \
  "$runner" tests/bin/Debug/net48/FollowUpReminders.Tests.dll -noshadow -parallel none "$@" 2>&1 | tee "$log"
status=${PIPESTATUS[0]}
summary=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" "$log" | tail -n 1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$summary")
errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$summary")
failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$summary")
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$summary")
if [ -z "$summary" ]; then echo "0 passed, 1 failed"; exit 1; fi
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
[ "$status" = 0 ] && [ "$failed" = 0 ] && [ "$errors" = 0 ]
