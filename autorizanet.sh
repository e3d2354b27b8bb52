#!/usr/bin/env bash
# Starts AutorizaNET with what it needs: builds it, starts the SQL Server stand-in (stubs/SqlServer) on the port of the
# program's settings if it isn't running, the engine's host (stubs/ServiceHost), and the program under the current display.
# Usage: ./autorizanet.sh [OPTIONKEY [PARAMETER ...]]
set -euo pipefail
cd "$(dirname "$0")"
PORT=14330
mkdir -p .run/data
dotnet build LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms/LORVAVEXMINETRASatelitesAutoriza.vbproj -nologo -v q >/dev/null
dotnet build stubs/SqlServer/SqlServer.vbproj -nologo -v q >/dev/null
dotnet build stubs/ServiceHost/ServiceHost.vbproj -nologo -v q >/dev/null
if ! (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null; then
    : > .run/sqlserver.log
    nohup dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServerStandIn.dll --port $PORT --data .run/data >> .run/sqlserver.log 2>&1 &
    for _ in $(seq 1 150); do grep -q listening .run/sqlserver.log && break; sleep 0.2; done
fi
export MONO_IOMAP=all
# The engine (stand-in for the module's Windows service) runs beside the program and stops when the program ends.
exec 3> >(exec mono stubs/ServiceHost/bin/Debug/net48/ServiceHost.exe LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms/bin/Debug/net48/AutorizaNET.exe.config >> .run/servicehost.log 2>&1)
exec mono LORVAVEX.MINETRA.Satelites.AutorizaNET.Forms/bin/Debug/net48/AutorizaNET.exe "$@"
