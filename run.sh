#!/usr/bin/env bash
# Starts the program under Mono as a user runs it, with the stand-ins from stubs/ on this machine:
# ProfitCard stand-in on 127.0.0.1:8181, licence stand-in (always refuses) on 127.0.0.1:8282 as the
# run's HTTP proxy (it hands the ProfitCard list's http entries to the ProfitCard stand-in), and the
# SMTP server (aiosmtpd) on 127.0.0.1:2525 keeping the mail in /tmp/mrt-mail. Arguments go to the
# program (its switches, e.g. /KONF_HIPERMARKET or /WYSLIJ). LICENCE_UPDATE_FILE=path offers an update.
set -euo pipefail
cd "$(dirname "$0")"
. ./setup.sh
dotnet build src -v q -nologo
/usr/bin/python3 stubs/profitcard_server.py --port 8181 --card 2000000000011 --quiet &
/usr/bin/python3 stubs/licence_server.py --port 8282 --forward http://127.0.0.1:8181 --log /tmp/mrt-licence.log \
  ${LICENCE_UPDATE_FILE:+--update-file "$LICENCE_UPDATE_FILE"} &
/usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox /tmp/mrt-mail &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
sleep 1
export http_proxy=http://127.0.0.1:8282 no_proxy=127.0.0.1,localhost
mono src/bin/Debug/net48/MRTransferApplication.exe "$@"
