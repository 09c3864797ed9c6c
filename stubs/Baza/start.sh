#!/bin/sh
# Stand-in for the company database (SQL Server there): starts this machine's PostgreSQL and
# creates the database "firma" anew from schema.sql and seed.sql.
set -e
cd "$(dirname "$0")"
command -v pg_ctlcluster >/dev/null || DEBIAN_FRONTEND=noninteractive apt-get install -y -q postgresql
# A server killed without shutting down leaves its socket's lock file, which blocks the next start.
pg_isready -q -h localhost || { rm -f /var/run/postgresql/.s.PGSQL.5432.lock; service postgresql start; }
runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 <<'SQL'
DROP DATABASE IF EXISTS firma WITH (FORCE);
SELECT 'CREATE ROLE optima LOGIN PASSWORD ''optima''' WHERE NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'optima')\gexec
CREATE DATABASE firma OWNER optima;
SQL
PGPASSWORD=optima psql -q -v ON_ERROR_STOP=1 -h localhost -U optima -d firma -f schema.sql -f seed.sql
