#!/usr/bin/env bash
# Stands in for the host's SQL Server: starts MariaDB if it isn't running, makes the database dnn and
# the user dnn/dnn on localhost afresh, and loads stubs/Host.sql then src/Schema.sql.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! mysqladmin ping --silent >/dev/null 2>&1; then
  mkdir -p /run/mysqld
  (mysqld_safe --user=root >/dev/null 2>&1 &)
  for _ in $(seq 60); do mysqladmin ping --silent >/dev/null 2>&1 && break; sleep 1; done
fi
mysql -u root <<'SQL'
DROP DATABASE IF EXISTS dnn;
CREATE DATABASE dnn;
DROP USER IF EXISTS 'dnn'@'localhost';
CREATE USER 'dnn'@'localhost' IDENTIFIED BY 'dnn';
GRANT ALL PRIVILEGES ON dnn.* TO 'dnn'@'localhost';
SQL
mysql -u root dnn < stubs/Host.sql
mysql -u root dnn < src/Schema.sql
