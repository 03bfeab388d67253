# Sourced by test.sh and example.sh: starts the SQL Server stand-in (stubs/SqlServer) on 127.0.0.1
# and sets DIAGRAM_CONNECTION to its connection string; it is stopped when the script exits.
port=${DIAGRAM_SQL_PORT:-14333}
dbfile=${DIAGRAM_SQL_DB:-$(mktemp -d)/architektur.db}
mono stubs/SqlServer/bin/Debug/net48/SqlServerStandIn.exe "$port" "$dbfile" 001_DiagramControl/sql/schema.sql > /tmp/sqlserver-standin.log 2>&1 &
sqlpid=$!
trap 'kill $sqlpid 2>/dev/null' EXIT
for i in $(seq 1 100); do grep -q listening /tmp/sqlserver-standin.log && break; sleep 0.2; done
export DIAGRAM_CONNECTION="Data Source=127.0.0.1,$port;Initial Catalog=Architektur;User ID=sa;Password=sa"
