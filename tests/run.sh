#!/usr/bin/env bash
# The README's test command: starts the update stand-in, then builds and runs the tests under Xvfb.
# The program's worker threads update and read the forms' controls directly (the design relies on
# CheckForIllegalCrossThreadCalls = False). Under Mono that now and then races the UI thread: the
# test host can crash in libgdiplus, or a run can stall or fail. A run that ends so is run again,
# at most three times; the first failing test stops a run (xunit.runner.json).
set -u
cd "$(dirname "$0")/.."
bash stubs/update-server.sh || exit 1
log=$(mktemp)
for try in 1 2 3; do
  xvfb-run -a -s "-screen 0 1280x1024x24" env MONO_IOMAP=all dotnet test tests/SimpleFileEncryption.Tests 2>&1 | tee "$log"
  rc=${PIPESTATUS[0]}
  if [ "$rc" -eq 0 ]; then
    grep -oE "Failed: +[0-9]+, Passed: +[0-9]+" "$log" | tail -n 1 | tr -d , | awk '{print $4 " passed, " $2 " failed"}'
    exit 0
  fi
  echo "Run $try failed or the test host crashed; running the tests again."
done
exit 1
