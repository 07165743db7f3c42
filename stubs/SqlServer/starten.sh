# Sourced by test.sh and start.sh: starts the SQL Server stand-in on port $1 with the scripts that
# follow, waits until it listens, and stops it when the calling script ends.
dotnet stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll "$@" > sqlserver.log 2>&1 &
SERVER=$!
trap 'kill $SERVER 2>/dev/null' EXIT
until grep -q listening sqlserver.log; do
    kill -0 $SERVER || { cat sqlserver.log; exit 1; }
    sleep 0.5
done
