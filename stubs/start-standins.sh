#!/usr/bin/env bash
# Starts the stand-ins that BulkPWEdit talks to (see README): the directory database with its SQL
# front, the SMTP server that keeps mail, and builds the Notepad stand-in into stubs/bin.
# Safe to run again: what is already running is left alone.
set -euo pipefail
stubs=$(cd "$(dirname "$0")" && pwd)

bash "$stubs/UnityConnection/start.sh"

# SMTP stand-in: Python's smtpd prints every message it accepts to the mail log.
if ! ss -ltn | grep -q '127.0.0.1:25 '; then
  nohup python3 -u -W ignore -m smtpd -n -c DebuggingServer 127.0.0.1:25 >> /tmp/BulkPWEdit-smtp.log 2>&1 &
  for i in $(seq 50); do ss -ltn | grep -q '127.0.0.1:25 ' && break; sleep 0.2; done
fi

[ -f "$stubs/bin/NotepadStandIn.exe" ] || dotnet build "$stubs/Notepad/Notepad.vbproj" -nologo -v q
