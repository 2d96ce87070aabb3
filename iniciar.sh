#!/usr/bin/env bash
# Starts PostgreSQL (installing it where missing), creates a fresh database, loads every part's
# db/*.sql, the company database of the OLE DB stand-in (stubs/OleDb) and any .sql file named first
# on the command line, builds and starts the SQL Server stand-in (stubs/ServidorSQL) in the
# background, then runs the rest of the command line with the SqlClient connection string in
# CADENA_CONEXION_SQL and the OLE DB one in CADENA_CONEXION_OLEDB. With no command it keeps the
# stand-in running.
#   bash iniciar.sh [datos.sql ...] [comando [argumentos ...]]
set -euo pipefail
cd "$(dirname "$0")"
export SERVIDORSQL_PUERTO=${SERVIDORSQL_PUERTO:-14330}
BASE=${BASE_POSTGRES:-backend}

if ! command -v pg_ctlcluster >/dev/null; then
   apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq postgresql >/dev/null
fi
read -r VERSION CLUSTER PUERTO_PG _ < <(pg_lsclusters --no-header | head -n 1)
pg_ctlcluster "$VERSION" "$CLUSTER" start >/dev/null 2>&1 || true
como_postgres() { runuser -u postgres -- "$@"; }
ESPERA=60
until como_postgres psql -p "$PUERTO_PG" -qtAc 'SELECT 1' >/dev/null 2>&1; do
   (( --ESPERA )) || { echo "PostgreSQL $VERSION/$CLUSTER did not start:" >&2; tail -n 20 "/var/log/postgresql/postgresql-$VERSION-$CLUSTER.log" >&2; exit 1; }
   sleep 1
done
como_postgres psql -p "$PUERTO_PG" -q -v ON_ERROR_STOP=1 >/dev/null <<SQL
SET client_min_messages = warning;
SELECT pg_terminate_backend(pid) FROM pg_stat_activity WHERE datname = '$BASE';
DROP DATABASE IF EXISTS $BASE;
DO \$\$ BEGIN
   IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'backend') THEN CREATE ROLE backend LOGIN PASSWORD 'backend'; END IF;
END \$\$;
CREATE DATABASE $BASE OWNER backend;
SQL
export PGPASSWORD=backend
for ARCHIVO in */db/*.sql stubs/OleDb/*.sql; do
   psql -h 127.0.0.1 -p "$PUERTO_PG" -U backend -d "$BASE" -q -v ON_ERROR_STOP=1 -f "$ARCHIVO" >/dev/null
done
while [[ "${1:-}" == *.sql ]]; do
   psql -h 127.0.0.1 -p "$PUERTO_PG" -U backend -d "$BASE" -q -v ON_ERROR_STOP=1 -f "$1" >/dev/null
   shift
done

export SERVIDORSQL_POSTGRES="Host=127.0.0.1;Port=$PUERTO_PG;Database=$BASE;Username=backend;Password=backend"
dotnet build stubs/ServidorSQL -nologo -v q -o stubs/ServidorSQL/bin/servidor >/dev/null
dotnet stubs/ServidorSQL/bin/servidor/ServidorSQL.dll &
SERVIDOR=$!
trap 'kill $SERVIDOR 2>/dev/null' EXIT
until (exec 3<>"/dev/tcp/127.0.0.1/$SERVIDORSQL_PUERTO") 2>/dev/null; do kill -0 $SERVIDOR; sleep 0.5; done

export CADENA_CONEXION_SQL="Data Source=127.0.0.1,$SERVIDORSQL_PUERTO;Initial Catalog=$BASE;User ID=backend;Password=backend;Encrypt=False"
export CADENA_CONEXION_OLEDB="Provider=PostgreSQL;Data Source=127.0.0.1,$PUERTO_PG;Initial Catalog=$BASE;User ID=backend;Password=backend"
if [ $# -eq 0 ]; then
   echo "CADENA_CONEXION_SQL=$CADENA_CONEXION_SQL"
   echo "CADENA_CONEXION_OLEDB=$CADENA_CONEXION_OLEDB"
   wait $SERVIDOR
fi
"$@"
