#!/usr/bin/env bash
# Creates the role sk5106 and the databases sk5106 (schema and sample data) and sk5106_test
# (schema only, for the tests), on the local PostgreSQL. Run as root or as postgres.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
psql_pg() { if [ "$(id -un)" = postgres ]; then psql "$@"; else su postgres -c "psql $(printf '%q ' "$@")"; fi; }
psql_pg -q -v ON_ERROR_STOP=1 -c "DROP DATABASE IF EXISTS sk5106 WITH (FORCE)" -c "DROP DATABASE IF EXISTS sk5106_test WITH (FORCE)" \
  -c "DO \$\$ BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'sk5106') THEN CREATE ROLE sk5106 LOGIN PASSWORD 'sk5106'; END IF; END \$\$" \
  -c "CREATE DATABASE sk5106 OWNER sk5106 ENCODING 'UTF8' TEMPLATE template0" \
  -c "CREATE DATABASE sk5106_test OWNER sk5106 ENCODING 'UTF8' TEMPLATE template0"
export PGPASSWORD=sk5106
psql -q -v ON_ERROR_STOP=1 -h localhost -U sk5106 -d sk5106 -f "$here/schema.sql" -f "$here/sample.sql"
psql -q -v ON_ERROR_STOP=1 -h localhost -U sk5106 -d sk5106_test -f "$here/schema.sql"
echo "databases sk5106 and sk5106_test ready"
