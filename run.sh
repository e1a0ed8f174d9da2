#!/usr/bin/env bash
# bash run.sh test: builds everything and runs all tests. bash run.sh start: builds and starts the program.
# Either way the SQL Server stand-in (stubs/SqlServer) runs beside it on 127.0.0.1:1433 and ends with it.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build tests/Tests.vbproj -nologo -v q
dotnet build stubs/SqlServer -nologo -v q
if [ "${1:-start}" = test ]; then db=$(mktemp -d)/test.db; else db=$PWD/edoka.db; fi
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll 1433 "$db" &
trap "kill $!" EXIT
for i in $(seq 150); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.2; done
if [ "${1:-start}" = test ]; then
  mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/Tests.dll -noappdomain
else
  cd src/bin/Debug/net48 && mono EDOKADokRetrival.exe
fi
