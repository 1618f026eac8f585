#!/usr/bin/env bash
# Builds, starts the database and the site, builds the tests and runs them under Mono.
set -euo pipefail
cd "$(dirname "$0")/.."
bash scripts/start.sh
dotnet build tests/Tests.vbproj -nologo -v q -clp:ErrorsOnly
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48 | head -n 1)
MONO_IOMAP=all mono "$runner/xunit.console.exe" tests/bin/Tests.dll -noshadow -parallel none
