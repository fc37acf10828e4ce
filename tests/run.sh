#!/usr/bin/env bash
# The README's test command: starts the update stand-in, then builds and runs the tests under Xvfb.
# Under Mono, a worker thread's progress update can race the UI thread's painting and crash the
# test host natively (libgdiplus); only a run that ends so is run again, at most three times.
set -u
cd "$(dirname "$0")/.."
bash stubs/update-server.sh || exit 1
log=$(mktemp)
for try in 1 2 3; do
  xvfb-run -a -s "-screen 0 1280x1024x24" env MONO_IOMAP=all dotnet test tests/SimpleFileEncryption.Tests 2>&1 | tee "$log"
  rc=${PIPESTATUS[0]}
  if ! grep -q "Test host process crashed" "$log"; then
    grep -oE "Failed: +[0-9]+, Passed: +[0-9]+" "$log" | tail -n 1 | tr -d , | awk '{print $4 " passed, " $2 " failed"}'
    exit "$rc"
  fi
  echo "The test host crashed in native code (run $try); running the tests again."
done
exit 1
