#!/bin/bash
# Builds and starts the example: the SQL Server stand-in with the schema and the sample data, and
# the example host on topic 1. Optional arguments: Show_Toolbar and Show_Editfunctions (True/False).
set -e
cd "$(dirname "$0")"
PORT=14330
for projekt in stubs/SqlServer Beispiel; do
    dotnet build "$projekt" -nologo -v q
done
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll $PORT src/DB/ThemenManagement.sql stubs/SqlServer/Beispieldaten.sql > sqlserver.log 2>&1 &
SERVER=$!
trap 'kill $SERVER 2>/dev/null' EXIT
until grep -q listening sqlserver.log; do
    kill -0 $SERVER || { cat sqlserver.log; exit 1; }
    sleep 0.5
done
mono Beispiel/bin/Debug/net48/Beispiel.exe "data source=127.0.0.1,$PORT;initial catalog=ThemenManagement;user id=beispiel;password=beispiel" 1 1 "$@"
