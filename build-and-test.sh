#!/bin/bash
# Builds every project of the solution and runs the tests under Mono, inside a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
xvfb-run -a dotnet test BradeTra.sln "$@"
