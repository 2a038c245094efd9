#!/usr/bin/env bash
# Builds every part in the build and runs all tests under Mono and Xvfb.
# Installs what is missing first (Debian: mono-complete, xvfb, libgtk-3-0).
set -euo pipefail
cd "$(dirname "$0")"

need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb)
ldconfig -p | grep libgtk-3.so.0 >/dev/null || need+=(libgtk-3-0)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb libgtk-3-0
fi

dotnet build MileVia.slnx -c Debug -nologo -v q

export MONO_IOMAP=all
# Mono's WinForms reads desktop colours through GTK 2 unless the session is KDE; OpenCV (001's vision,
# through stubs/Emgu.CV) brings GTK 3, and the two cannot share a process
export DESKTOP_SESSION=kde
# 001's template images, where the code looks for them (CommonApplicationData is /usr/share under Mono)
mkdir -p /usr/share/DalroVia/NGS/VisionFiles
cp 001_DeckConfirmation/src/VisionFiles/*.jpg /usr/share/DalroVia/NGS/VisionFiles/
notrait=()
if [ "$(uname -m)" != x86_64 ]; then
  echo "Skipping the vision tests: OpenCvSharp4's native runtime is served for x86-64 Linux only, this machine is $(uname -m)"
  notrait=(-notrait Category=Vision)
fi
# the tests' registry (Mono keeps it in files) stays in the temp folder too
# the SQL Server stand-in on a free port, with the schemas that ship with the parts; stopped on exit
sqldata="$(mktemp -d)"
export MONO_REGISTRY_PATH="$sqldata/registry"
schemas=()
for f in */src/Schema/*.sql; do [ -f "$f" ] && schemas+=("$(basename "$f" .sql)=$PWD/$f"); done
mono stubs/SqlServer/bin/Debug/net48/SqlServer.exe --port 0 --data "$sqldata" "${schemas[@]}" > "$sqldata/server.log" 2>&1 &
sqlpid=$! smspid=""
trap 'kill $sqlpid $smspid 2>/dev/null; rm -rf "$sqldata"' EXIT
for _ in $(seq 100); do grep -q Listening "$sqldata/server.log" && break; sleep 0.1; done
export SQLSERVER_PORT="$(grep -o '[0-9]*$' "$sqldata/server.log" | head -1)"
# the SMS gateway stand-in on a free port; the alert test points the add-in's setting at it
smsport="$(python3 -c 'import socket; s = socket.socket(); s.bind(("127.0.0.1", 0)); print(s.getsockname()[1])')"
export SMSGATEWAY_ADDRESS="http://127.0.0.1:$smsport/" SMSGATEWAY_LOG="$sqldata/sms.log"
mono stubs/SmsGateway/bin/Debug/net48/SmsGateway.exe --port "$smsport" --log "$SMSGATEWAY_LOG" > "$sqldata/sms-server.log" 2>&1 &
smspid=$!
status=0 passed=0 failed=0
for dir in tests/*/bin/Debug/net48; do
  dll="$dir/$(basename "$(dirname "$(dirname "$(dirname "$dir")")")").dll"
  [ -f "$dll" ] || continue
  xml="$(mktemp)"
  (cd "$dir" && xvfb-run -a mono xunit.console.exe "$(basename "$dll")" -noshadow "${notrait[@]}" -xml "$xml") || status=1
  p=$(grep -o 'passed="[0-9]*"' "$xml" | head -1 | grep -o '[0-9]*' || echo 0)
  f=$(grep -o 'failed="[0-9]*"' "$xml" | head -1 | grep -o '[0-9]*' || echo 0)
  passed=$((passed + p)) failed=$((failed + f))
  rm -f "$xml"
done
echo "$passed passed, $failed failed"
[ "$passed" -gt 0 ] || status=1
exit $status
