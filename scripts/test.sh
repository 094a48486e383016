#!/usr/bin/env bash
# Builds everything and runs the tests under Mono, on a virtual display.
set -euo pipefail
cd "$(dirname "$0")/.."
source scripts/deps.sh
xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/NorreLor.Tests
