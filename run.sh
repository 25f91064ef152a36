#!/bin/sh
# Builds PWUtil3, its stand-ins and the tests, then runs the tests under mono and Xvfb:
#   sh run.sh          build and run the tests
#   sh run.sh example  build and start the example program
set -e
cd "$(dirname "$0")"
if [ "$1" = example ]; then project=example/Example.vbproj; else project=tests/PWUtil3.Tests/PWUtil3.Tests.vbproj; fi
out=out/"${1:-tests}"
dotnet build "$project" -nologo -v q -clp:ErrorsOnly -o $out
gcc -shared -fPIC -o $out/libkernel32.so stubs/win32/kernel32.c
gcc -shared -fPIC -o $out/libuser32.so stubs/win32/user32.c -lX11
export MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/$out${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
if [ "$1" = example ]; then
    if [ -n "$DISPLAY" ]; then exec mono $out/Example.exe; else exec xvfb-run -a mono $out/Example.exe; fi
fi
runner=$(find "$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')" -path '*xunit.runner.console/2.9.3/tools/net48/xunit.console.exe')
xvfb-run -a mono "$runner" $out/PWUtil3.Tests.dll
