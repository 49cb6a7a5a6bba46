#!/usr/bin/env bash
# Builds both parts, the stand-ins in stubs/, the SimpleXML example and the tests, then
#   bash run.sh test    runs all tests
#   bash run.sh start   starts CalbeRo with the stand-ins
set -euo pipefail
cd "$(dirname "$0")"

case "${1:-}" in test|start) ;; *) echo "usage: bash run.sh test|start" >&2; exit 2 ;; esac

build() { dotnet build -nologo -v q "$@"; }
mkdir -p stubs/lib
gcc -shared -fPIC -o stubs/lib/libMAPI32.DLL.so stubs/mapi32/mapi32.c
gcc -shared -fPIC -o stubs/lib/libkernel32.so stubs/kernel32/kernel32.c
build stubs/melnelia/Melnelia.vbproj -p:FileVersion=2.6.0.0
build stubs/melnelia/Melnelia.vbproj -p:FileVersion=2.5.0.0
build stubs/update-server/setup/Setup.vbproj
build 001_SimpleXML/example/SimpleXMLExample.vbproj
build tests/Tests.vbproj

# Backslash paths work under MONO_IOMAP=all; Mono finds MAPI32.DLL and kernel32 in stubs/lib.
export MONO_IOMAP=all
export LD_LIBRARY_PATH="$PWD/stubs/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"

if [ "$1" = test ]; then
  packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
  # -noappdomain: unloading the tests' AppDomain under Mono now and then hangs or crashes in libgdiplus.
  xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/Tests.dll -noappdomain
elif [ -n "${DISPLAY:-}" ]; then
  mono 002_CalbeRo/src/bin/Debug/net48/CalbeRo.exe
else
  xvfb-run -a mono 002_CalbeRo/src/bin/Debug/net48/CalbeRo.exe
fi
