#!/usr/bin/env bash
# SQL Server stand-in: starts a fresh PostgreSQL cluster on 127.0.0.1:54329 with the database
# negpersonal, the T-SQL functions of stubs/tsql.sql and the schema of db/NEGPersonal.sql.
set -euo pipefail
cd "$(dirname "$0")/.."
bin=/usr/lib/postgresql/15/bin data=/tmp/negpersonal-pg
runuser -u postgres -- $bin/pg_ctl -D $data stop -m fast >/dev/null 2>&1 || true
rm -rf $data
runuser -u postgres -- $bin/initdb -A trust -U postgres -D $data >/dev/null
runuser -u postgres -- $bin/pg_ctl -D $data -o "-h 127.0.0.1 -p 54329 -k /tmp" -l $data.log -w start >/dev/null
psql -h 127.0.0.1 -p 54329 -U postgres -qc 'CREATE DATABASE negpersonal'
cat stubs/tsql.sql db/NEGPersonal.sql | psql -h 127.0.0.1 -p 54329 -U postgres -d negpersonal -q -v ON_ERROR_STOP=1
