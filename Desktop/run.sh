#!/usr/bin/env bash
# Starts the program: the SQL Server stand-in (unless one answers on $SQLPORT already), then the desktop.
cd "$(dirname "$0")/.."
export MONO_IOMAP=all SQLPORT=${SQLPORT:-14330}
if ! (exec 3<>/dev/tcp/127.0.0.1/$SQLPORT) 2>/dev/null; then
  mkdir -p "${PAVEMENT_DATA:=$HOME/PavementData}"
  dotnet stubs/SqlServer/bin/SqlServer.dll "$PAVEMENT_DATA" "$SQLPORT" > /dev/null 2>&1 &
  trap 'kill $!' EXIT
  sleep 2
fi
mono bin/Desktop.exe
