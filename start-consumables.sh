#!/usr/bin/env bash
# Starts the consumables editor (003): the SQL Server stand-in if none answers on the port, the
# registry values through which the editor finds its database (pointing at 127.0.0.1, the login
# encrypted with 002's Encrypt), then the window (under Xvfb when there is no display).
# Settings (environment): SQLSERVER_PORT (1433), SQLSERVER_DATA (./run/sqldata),
# MILEVIA_ACCOUNTS_FILE (the sign-in stand-in's accounts file, see README).
set -euo pipefail
cd "$(dirname "$0")"
port="${SQLSERVER_PORT:-1433}"
data="${SQLSERVER_DATA:-$PWD/run/sqldata}"
exe=003_MileViaSharedConsumables/src/bin/Debug/net48/MileViaSharedConsumables.exe
[ -f "$exe" ] && [ -f stubs/SqlServer/bin/Debug/net48/SqlServer.exe ] || dotnet build MileVia.slnx -nologo -v q
export MONO_IOMAP=all

if ! (echo > "/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
  mkdir -p "$data"
  mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe --port "$port" --data "$data" \
    "Consumables=$PWD/003_MileViaSharedConsumables/src/Schema/Consumables.sql" > "$data/server.log" 2>&1 &
  for _ in $(seq 100); do grep -q Listening "$data/server.log" 2>/dev/null && break; sleep 0.1; done
fi

csharp -r:002_MileViaSharedEncryption/src/bin/Debug/net48/MileViaSharedEncryption.dll -e "
  var enc = new MileVia.Shared.Encryption.Encryption();
  var hklm = Microsoft.Win32.Registry.LocalMachine;
  hklm.CreateSubKey(@\"Software\DalroVia\Consumables\").SetValue(\"DSN\", \"Consumables\");
  hklm.CreateSubKey(@\"Software\ODBC\ODBC.INI\ODBC Data Sources\").SetValue(\"Consumables\", \"SQL Server\");
  var dsn = hklm.CreateSubKey(@\"Software\ODBC\ODBC.INI\Consumables\");
  dsn.SetValue(\"Server\", \"127.0.0.1,$port\"); dsn.SetValue(\"Database\", \"Consumables\");
  dsn.SetValue(\"Driver\", \"SQL Server\"); dsn.SetValue(\"Description\", \"Consumables database\");
  var login = hklm.CreateSubKey(@\"Software\SECURE\DalroVia\Consumables\Database\");
  login.SetValue(\"LoginName\", enc.Encrypt(\"consumables\")); login.SetValue(\"Password\", enc.Encrypt(\"consumables\"));"

if [ -n "${DISPLAY:-}" ]; then mono "$exe"; else xvfb-run -a mono "$exe"; fi
