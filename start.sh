#!/usr/bin/env bash
# Starts the program with its stand-ins: builds the solution, starts the SQL Server stand-in
# (seeded on first start), the e-Defter SOAP service, time-stamp and update server stand-ins,
# makes the test card (the smart card's stand-in), where no printer is installed a PDF printer
# (CUPS with cups-pdf), and runs the program under Mono; under Xvfb where there is no screen.
# What they keep goes under run/ (DATA=... to choose another folder).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
DATA=${DATA:-$PWD/run}
mkdir -p "$DATA"
dotnet build LinkGeneleDefter.slnx -nologo -v q >/dev/null
pids=()
trap 'kill "${pids[@]}" 2>/dev/null || true' EXIT
mono stubs/SqlServer/bin/Debug/SqlServer.exe --port 14330 --data "$DATA/sql" >"$DATA/sql.log" 2>&1 & pids+=($!)
mono stubs/EBookService/bin/Debug/EBookService.exe --data "$DATA/ebook" >"$DATA/ebook.log" 2>&1 & pids+=($!)
mono stubs/TimeStampServer/bin/Debug/TimeStampServer.exe --data "$DATA/tsa" >"$DATA/tsa.log" 2>&1 & pids+=($!)
mono stubs/UpdateServer/bin/Debug/UpdateServer.exe >"$DATA/update.log" 2>&1 & pids+=($!)
mono stubs/CloudStorage/bin/Debug/CloudStorage.exe --data "$DATA/cloud" >"$DATA/cloud.log" 2>&1 & pids+=($!)
mono stubs/GibService/bin/Debug/GibService.exe --data "$DATA/gib" >"$DATA/gib.log" 2>&1 & pids+=($!)
export EDEFTER_CARD_PFX="$DATA/SmartCard.pfx"
[ -f "$EDEFTER_CARD_PFX" ] || mono stubs/Link.Genel.Signature/MakeTestCard/bin/Debug/MakeTestCard.exe --make-test-card "$EDEFTER_CARD_PFX" 1234567890 1234
# The printer: where none is installed and cups-pdf is there, CUPS with a cups-pdf queue "PDF"
# (print commands write PDF files, to ~/PDF as /etc/cups/cups-pdf.conf sets).
if [ -e /usr/lib/cups/backend/cups-pdf ] && [ -z "$(lpstat -e 2>/dev/null)" ]; then
  lpstat -r 2>/dev/null | grep -q "is running" || cupsd || true
  for i in $(seq 20); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.5; done
  [ -n "$(lpstat -e 2>/dev/null)" ] || lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null || true
fi
until (exec 3<>/dev/tcp/127.0.0.1/14330) 2>/dev/null; do sleep 0.5; done
exe=001_LinkGeneleDefterUI/src/bin/Debug/LinkGeneleDefterUI.exe
if [ -n "${DISPLAY:-}" ]; then mono "$exe" "$@"; else xvfb-run -a -s "-screen 0 1280x1024x24" mono "$exe" "$@"; fi
