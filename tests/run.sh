#!/usr/bin/env bash
# The README's test command: loads the results database stand-in, builds the program and its
# tests, and runs them with xunit's console runner under Mono and Xvfb.
set -eu
cd "$(dirname "$0")/.."
bash stubs/resultsdb/start.sh
dotnet build tests
cd tests/bin/Debug/net48
MONO_IOMAP=all timeout 600 xvfb-run -a mono xunit.console.exe LorraTix.Tests.dll
