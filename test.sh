#!/usr/bin/env bash
# Builds every part in the solution and runs all tests (xunit on net48, through Mono, under Xvfb).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
xvfb-run -a dotnet test GPS.slnx --blame-hang-timeout 5m "$@"
