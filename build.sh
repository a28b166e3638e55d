#!/usr/bin/env bash
# Builds both programs, the stand-ins and the tests into build/; "test" also runs the tests.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build -nologo -v q 001_updater/src/updater.vbproj
dotnet build -nologo -v q stubs/ServiceStub.vbproj
dotnet build -nologo -v q tests/Tests.vbproj
gcc -shared -fPIC -o build/libmemofixstub.so stubs/nativestub.c
if [ "${1:-}" = test ]; then
  cd build/tests
  MONO_IOMAP=all mono xunit.console.exe Tests.dll -parallel none -noappdomain
fi
