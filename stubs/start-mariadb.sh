#!/usr/bin/env bash
# Stand-in for SQL Server: installs MariaDB where it is missing, starts it, creates the PritaDex
# database and its user on localhost and loads the schema. Safe to run again.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! command -v mariadbd >/dev/null; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mariadb-server >/dev/null
fi
mariadb-admin ping >/dev/null 2>&1 || service mariadb start
mariadb <<'SQL'
CREATE DATABASE IF NOT EXISTS PritaDex;
CREATE USER IF NOT EXISTS 'pritadex'@'localhost' IDENTIFIED BY 'pritadex';
GRANT ALL ON PritaDex.* TO 'pritadex'@'localhost';
SQL
mariadb PritaDex < PritaDexVB/src/PritaDex.sql
