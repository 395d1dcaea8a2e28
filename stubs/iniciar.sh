#!/bin/bash
# Starts the stand-ins for the outside servers on loopback: SEFAZ + translator + IP echo (Sefaz.exe,
# port 8780, GET /ip) and SMTP (smtp.py, port 2525), and makes the test certificate.
# Idempotent: a port that already answers is left alone. Logs and pids in $SOLLAVIA_LOGS.
set -e
AQUI="$(cd "$(dirname "$0")" && pwd)"
LOGS="${SOLLAVIA_LOGS:-/tmp/sollavia-stubs}"
PORTA_SEFAZ="${SOLLAVIA_SEFAZ_PORTA:-8780}"
PORTA_SMTP="${SOLLAVIA_SMTP_PORTA:-2525}"
EXE="$AQUI/Sefaz/bin/Debug/Sefaz.exe"
PY="$(command -v /usr/bin/python3 || command -v python3)"
mkdir -p "$LOGS"
"$AQUI/certificado.sh"

responde() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }
esperar() {
  for _ in $(seq 100); do responde "$1" && return 0; sleep 0.2; done
  echo "porta $1 nao respondeu, veja $LOGS" >&2; return 1
}

if ! responde "$PORTA_SEFAZ"; then
  if [ ! -f "$EXE" ] || [ -n "$(find "$AQUI/Sefaz" -maxdepth 1 -name '*.vb*' -newer "$EXE")" ]; then
    dotnet build "$AQUI/Sefaz/Sefaz.vbproj" -nologo -v q -clp:ErrorsOnly >&2
  fi
  setsid nohup mono "$EXE" "$PORTA_SEFAZ" > "$LOGS/sefaz.log" 2>&1 < /dev/null &
  echo $! > "$LOGS/sefaz.pid"
  esperar "$PORTA_SEFAZ"
fi
if ! responde "$PORTA_SMTP"; then
  setsid nohup "$PY" "$AQUI/smtp/smtp.py" "${SOLLAVIA_SMTP_SPOOL:-/tmp/sollavia-smtp}" "$PORTA_SMTP" > "$LOGS/smtp.log" 2>&1 < /dev/null &
  echo $! > "$LOGS/smtp.pid"
  esperar "$PORTA_SMTP"
fi
echo "SEFAZ/tradutor: http://localhost:$PORTA_SEFAZ/<host>/<caminho>  IP: http://localhost:$PORTA_SEFAZ/ip  SMTP: 127.0.0.1:$PORTA_SMTP  logs: $LOGS"
