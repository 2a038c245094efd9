#!/usr/bin/env bash
# Starts the consumables editor (003): the SQL Server stand-in if none answers on the port, the
# registry values through which the editor finds its database (pointing at 127.0.0.1, the login
# encrypted with 002's Encrypt), then the window (under Xvfb when there is no display).
# Settings (environment): SQLSERVER_PORT (1433), SQLSERVER_DATA (./run/sqldata),
# MILEVIA_ACCOUNTS_FILE (the sign-in stand-in's accounts file, see README).
set -euo pipefail
cd "$(dirname "$0")"
exe=003_MileViaSharedConsumables/src/bin/Debug/net48/MileViaSharedConsumables.exe
[ -f "$exe" ] && [ -f stubs/SqlServer/bin/Debug/net48/SqlServer.exe ] || dotnet build MileVia.slnx -nologo -v q
export MONO_IOMAP=all

. ./consumables-db.sh

if [ -n "${DISPLAY:-}" ]; then mono "$exe"; else xvfb-run -a mono "$exe"; fi
