#!/usr/bin/env bash
# Starts the program with its stand-ins: the SQL Server stand-in on 127.0.0.1:14330 (the program's
# database and the LAMS stand-in are loaded when their files are new) and the SMTP sink on
# 127.0.0.1:25 writing into a maildir, then the program on the current display. Arguments go on to
# the program: `./start.sh /automail ReportName` runs one AutoMail report and ends.
set -euo pipefail
cd "$(dirname "$0")"
home="${SMARTFP_HOME:-$HOME/.smartfp}"
mkdir -p "$home/data" "$home/readers"
dotnet build stubs/SqlServer/SqlServer.vbproj -nologo -v q
dotnet build src/SmartFPNet.vbproj -nologo -v q
server="stubs/SqlServer/bin/Debug/net48/SqlServer.exe"
[ -f "$home/data/SmartFP.db" ] || mono "$server" load "$home/data" SmartFP src/Database/SmartFP.sql
[ -f "$home/data/LAMS.db" ] || mono "$server" load "$home/data" LAMS stubs/LAMS.sql
mono "$server" serve 14330 "$home/data" & sql=$!
/usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox "$home/mail" & smtp=$!
trap 'kill $sql $smtp 2>/dev/null' EXIT
until (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null; do sleep 0.2; done
export SMARTFP_READERS="${SMARTFP_READERS:-$home/readers}" LANG=en_GB.UTF-8 MONO_IOMAP=all
cd src/bin/Debug/net48
mono SmartFPNet.exe "$@"
