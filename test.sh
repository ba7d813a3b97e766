#!/bin/bash
# Builds everything into out/, seeds the registry keys a Windows host has, and runs all tests
# under Mono and Xvfb.
cd "$(dirname "$0")" || exit 1
dotnet build Security.slnx || exit 1
csharp stubs/seed-registry.cs || exit 1
export MONO_IOMAP=all
status=0
xvfb-run -a -s "-screen 0 1280x1024x24" mono out/xunit.console.exe out/*.Tests.dll -noappdomain -parallel none > out/test.log 2>&1 || status=$?
cat out/test.log
awk '/ Total: / { gsub(",", ""); for (i = 1; i < NF; i++) { if ($i == "Total:") t += $(i + 1); if ($i == "Errors:" || $i == "Failed:") f += $(i + 1) } }
     END { print "tests: " t - f " passed, " f " failed" }' out/test.log
exit $status
