#!/bin/bash
# Builds cyveRia, the stand-ins and the tests, then runs the tests under Xvfb and Mono.
set -e -o pipefail
cd "$(dirname "$0")"
dotnet build cyveRia.Tests.vbproj -nologo -v q
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# A home of their own keeps the tests' settings and files apart from the user's.
export HOME="$(mktemp -d)" MONO_IOMAP=all
xvfb-run -a -s "-screen 0 2200x1300x24" mono "$runner" bin/Debug/net48/cyveRia.Tests.dll -noshadow -parallel none | tee "$HOME/out"
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/echo $((\1-\2-\3)) passed, $((\2+\3)) failed/p' "$HOME/out" | sh
