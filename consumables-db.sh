# Sourced by start-consumables.sh and run-macros.sh: starts the SQL Server stand-in on 127.0.0.1 unless
# one answers on the port, with the schemas that ship with the parts, and writes the registry values
# through which 003 finds its database (the login encrypted with 002's Encrypt).
# Settings (environment): SQLSERVER_PORT (1433), SQLSERVER_DATA (./run/sqldata).
port="${SQLSERVER_PORT:-1433}"
data="${SQLSERVER_DATA:-$PWD/run/sqldata}"
if ! (echo > "/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
  mkdir -p "$data"
  schemas=()
  for f in */src/Schema/*.sql; do schemas+=("$(basename "$f" .sql)=$PWD/$f"); done
  mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe --port "$port" --data "$data" "${schemas[@]}" > "$data/server.log" 2>&1 &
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
