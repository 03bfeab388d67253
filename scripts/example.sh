#!/usr/bin/env bash
# Starts the example (a form holding the DiagramControl) against the SQL Server stand-in.
# Usage: scripts/example.sh [ApplikationNr] [Mitarbeiternr]; the database file is kept in DIAGRAM_SQL_DB.
set -u
cd "$(dirname "$0")/.."
dotnet build 001_DiagramControl/example/Example.vbproj -nologo -v q || exit 1
dotnet build stubs/SqlServer/SqlServerStandIn.vbproj -nologo -v q || exit 1
export MONO_IOMAP=all
export DIAGRAM_SQL_DB=${DIAGRAM_SQL_DB:-$HOME/.diagramcontrol/architektur.db}
mkdir -p "$(dirname "$DIAGRAM_SQL_DB")" /tmp/diagramcontrol
. scripts/sqlserver.sh
exe=$(pwd)/001_DiagramControl/example/bin/Debug/net48/DiagramExample.exe
cd /tmp/diagramcontrol && mono "$exe" "$DIAGRAM_CONNECTION" /tmp/diagramcontrol/ "${2:-7}" "${1:-1}"
