#!/usr/bin/env bash
# Builds RalmeVan, starts MariaDB and the stand-ins if they are not running, loads the schema and
# seed once, and serves the API in its host (stubs/AspNetHost) on http://127.0.0.1:8080/
# (RALMEVAN_PORT sets another port).
set -euo pipefail
cd "$(dirname "$0")"
root=$(pwd)
export MONO_IOMAP=all
export PATH="$root/stubs/vbnc:$PATH"

dotnet build RalmeVan.slnx -v q -nologo

# MariaDB: MySql.Data 6.9.5 cannot read MariaDB 10.11's collation list without old_mode.
if ! mysqladmin ping --silent 2>/dev/null; then
  service mariadb start >/dev/null
fi
mysql -e "SET GLOBAL old_mode='UTF8_IS_UTF8MB3,NO_NULL_COLLATION_IDS';
  CREATE DATABASE IF NOT EXISTS ralmevan CHARACTER SET utf8mb4;
  CREATE USER IF NOT EXISTS 'ralmevan'@'localhost' IDENTIFIED BY 'ralmevan';
  CREATE USER IF NOT EXISTS 'ralmevan'@'127.0.0.1' IDENTIFIED BY 'ralmevan';
  GRANT ALL ON ralmevan.* TO 'ralmevan'@'localhost';
  GRANT ALL ON ralmevan.* TO 'ralmevan'@'127.0.0.1';"
if [ -z "$(mysql -N ralmevan -e "SHOW TABLES LIKE 'APILogs'")" ]; then
  mysql ralmevan < 002_RalmeVanData/db/schema.sql
  mysql ralmevan < 002_RalmeVanData/db/seed.sql
fi

bash stubs/start-stubs.sh

# HttpClient under Mono (Twilio's calls) takes its proxy from these, not from Web.config's defaultProxy.
export https_proxy=http://127.0.0.1:8888 no_proxy=127.0.0.1,localhost

exec mono stubs/AspNetHost/bin/Debug/net48/AspNetHost.exe 001_RalmeVan/src "${RALMEVAN_PORT:-8080}"
