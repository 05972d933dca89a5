#!/usr/bin/env bash
# Starts the stand-ins in stubs/ that are not running yet (called by run.sh).
set -euo pipefail
cd "$(dirname "$0")/.."

# The QuadaRix management SOAP service stand-in (stubs/QuadaRixService) on https://127.0.0.1:8443/,
# with the certificate that stubs/certs.sh makes; it also keeps the data centres' heartbeat fresh.
if ! (exec 3<>/dev/tcp/127.0.0.1/8443) 2>/dev/null; then
  bash stubs/certs.sh
  nohup mono stubs/QuadaRixService/bin/Debug/net48/QuadaRixService.exe stubs/.certs/server.pfx ralmevan 8443 \
    >> stubs/QuadaRixService/bin/quadarix.log 2>&1 < /dev/null &
  for _ in $(seq 60); do (exec 3<>/dev/tcp/127.0.0.1/8443) 2>/dev/null && break; sleep 1; done
fi

# The outside services stand-in (stubs/OutsideServices): the https proxy on 127.0.0.1:8888 that
# Web.config's defaultProxy names, and SMTP on 127.0.0.1:2525 writing mail to stubs/.mail/.
bash stubs/certs.sh
mkdir -p stubs/.mail
if ! (exec 3<>/dev/tcp/127.0.0.1/8888) 2>/dev/null; then
  nohup mono stubs/OutsideServices/bin/Debug/net48/OutsideServices.exe 8888 \
    >> stubs/OutsideServices/bin/outside-services.log 2>&1 < /dev/null &
  for _ in $(seq 60); do (exec 3<>/dev/tcp/127.0.0.1/8888) 2>/dev/null && break; sleep 1; done
fi

# The SQL Server stand-in (stubs/SqlServer) on 127.0.0.1:14330 (Web.config's bradeZaSQL): runs the
# given T-SQL on the MariaDB database.
if ! (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null; then
  nohup mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe 14330 \
    >> stubs/SqlServer/bin/sqlserver.log 2>&1 < /dev/null &
  for _ in $(seq 60); do (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null && break; sleep 1; done
fi
