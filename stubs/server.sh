#!/usr/bin/env bash
# Stand-in for the AS400 server: installs PostgreSQL and its ODBC driver from Debian (with Mono and
# Xvfb, which the program needs), starts it and loads stubs/schema.sql into the database pdjims.
# A user profile is a login role: this script makes the role PDADMIN (password pdadmin) to set up data.
set -e
cd "$(dirname "$0")"
need=""
for p in mono-complete xvfb xauth libgdiplus postgresql unixodbc odbc-postgresql; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $need
fi
ver=$(ls /etc/postgresql | sort -n | tail -1)
if ! pg_lsclusters -h "$ver" main | grep -qw online; then
  rm -f /var/run/postgresql/.s.PGSQL.*.lock   # left by a server that was killed; its PID may be reused
  pg_ctlcluster "$ver" main start
fi
psql_() { su postgres -c "psql -v ON_ERROR_STOP=1 -q $*"; }
psql_ "-tc \"Select 1 From pg_roles Where rolname='pdadmin'\"" | grep -q 1 || psql_ "-c \"Create Role pdadmin Login Superuser Password 'pdadmin'\""
psql_ "-tc \"Select 1 From pg_database Where datname='pdjims'\"" | grep -q 1 || psql_ "-c \"Create Database pdjims Owner pdadmin\""
PGPASSWORD=pdadmin psql -h localhost -U pdadmin -d pdjims -v ON_ERROR_STOP=1 -q -f schema.sql
