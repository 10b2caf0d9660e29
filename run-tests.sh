#!/usr/bin/env bash
# Builds everything (the reader stand-in, CpuComm, IC, the tests) and runs all tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
gcc -shared -fPIC -O2 -o stubs/hfrdapi/libhfrdapi.so stubs/hfrdapi/hfrdapi.c -lcrypto
dotnet build -nologo -v q CpuComm/tests/CpuComm.Tests.csproj
dotnet build -nologo -v q IC卡管理终端/tests/IC.Tests.vbproj
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/nunit.consolerunner/3.22.0/tools/nunit3-console.exe"
export LD_LIBRARY_PATH="$PWD/stubs/hfrdapi" MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" --inprocess \
  CpuComm/tests/bin/Debug/net48/CpuComm.Tests.dll IC卡管理终端/tests/bin/Debug/net48/IC.Tests.dll
