#!/bin/bash
# Builds and starts the example: the SQL Server stand-in with the schema and the sample data, and
# the example host on topic 1. Optional arguments: Show_Toolbar and Show_Editfunctions (True/False).
set -e
cd "$(dirname "$0")"
PORT=14330
for projekt in stubs/SqlServer Beispiel; do
    dotnet build "$projekt" -nologo -v q
done
. stubs/SqlServer/starten.sh $PORT src/DB/ThemenManagement.sql stubs/SqlServer/Beispieldaten.sql
mono Beispiel/bin/Debug/net48/Beispiel.exe "data source=127.0.0.1,$PORT;initial catalog=ThemenManagement;user id=beispiel;password=beispiel" 1 1 "$@"
