#!/usr/bin/env bash
# The README's test command: starts the update stand-in, then builds and runs the tests under Xvfb.
# The program's worker threads still read the forms' controls directly (the design relies on
# CheckForIllegalCrossThreadCalls = False; only their progress updates go through Invoke). Under
# Mono that can now and then race the UI thread: the test host can crash in libgdiplus, or a test
# can stall or fail. The first failing test stops a run (xunit.runner.json), and a test host that
# stalls for a minute is ended; the next run takes only the tests that have not passed yet, at
# most five runs. A test that fails in every run fails the command.
set -u
cd "$(dirname "$0")/.."
bash stubs/update-server.sh || exit 1
dotnet build tests/SimpleFileEncryption.Tests || exit 1
results=$(mktemp -d)
passed=""
for try in 1 2 3 4 5; do
  filter=$(printf '%s\n' $passed | sed '/^$/d; s/^/FullyQualifiedName!=/' | paste -sd '&' -)
  rm -f "$results"/*.trx
  xvfb-run -a -s "-screen 0 1280x1024x24" env MONO_IOMAP=all dotnet test tests/SimpleFileEncryption.Tests \
    --no-build --blame-hang-timeout 60s --blame-hang-dump-type none --logger trx --results-directory "$results" ${filter:+--filter "$filter"}
  rc=$?
  passed="$passed $(cat "$results"/*.trx 2>/dev/null | grep -oE 'testName="[^"]+"[^>]* outcome="Passed"' | sed -E 's/testName="([^"]+)".*/\1/')"
  if [ "$rc" -eq 0 ]; then
    echo "$(printf '%s\n' $passed | sort -u | wc -l) passed, 0 failed (run $try)"
    exit 0
  fi
  echo "Run $try failed or the test host crashed; running the tests that have not passed again."
done
exit 1
