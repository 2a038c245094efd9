#!/usr/bin/env bash
# Runs macros of the 009 add-in in the host stand-in: ./run-macros.sh [--input FILE] [--set SCOPE:NAME=VALUE ...] MACRO ...
# Builds if needed, starts the SQL stand-in and writes the consumables registry values (consumables-db.sh),
# puts 001's template images where the vision code reads them, and runs stubs/MacroHost (under Xvfb
# when there is no display). Settings as in consumables-db.sh, plus MILEVIA_CAMERA_FOLDER for the camera.
# Starts the SMS gateway stand-in on 127.0.0.1:8089 (the host's config points the add-in there) unless
# one answers, logging the messages to run/sms.log.
set -euo pipefail
cd "$(dirname "$0")"
addin=009_ModifiedTruSEQDNALibraryPrepMacr/src/bin/Debug/net48/ModifiedTruSEQDNALibraryPrepMacr.dll
host=stubs/MacroHost/bin/Debug/net48/MaestroMacroHost.exe
[ -f "$addin" ] && [ -f "$host" ] || dotnet build MileVia.slnx -nologo -v q
export MONO_IOMAP=all DESKTOP_SESSION=kde
. ./consumables-db.sh
mkdir -p /usr/share/DalroVia/NGS/VisionFiles
cp 001_DeckConfirmation/src/VisionFiles/*.jpg /usr/share/DalroVia/NGS/VisionFiles/
if ! (echo > /dev/tcp/127.0.0.1/8089) 2>/dev/null; then
  mkdir -p run
  mono stubs/SmsGateway/bin/Debug/net48/SmsGateway.exe --port 8089 --log "$PWD/run/sms.log" > run/sms-server.log 2>&1 &
fi
if [ -n "${DISPLAY:-}" ]; then mono "$host" "$PWD/$addin" "$@"; else xvfb-run -a mono "$host" "$PWD/$addin" "$@"; fi
