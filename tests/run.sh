#!/usr/bin/env bash
# Builds the add-in and its tests and runs them under Mono on a virtual display, with a HOME and a
# machine registry of their own, so that they start empty and nobody's settings are touched.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/AutoBcc.Tests.vbproj -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
HOME=$(mktemp -d) MONO_REGISTRY_PATH=$(mktemp -d) \
    xvfb-run -a mono "$runner" tests/bin/Debug/net48/AutoBcc.Tests.dll -parallel none
