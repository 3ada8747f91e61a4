#!/usr/bin/env bash
# Starts the program under Mono on this machine: builds it, starts Xvfb when no display is
# set, starts the gateway stand-in on 127.0.0.1 and points the program's Setup.Ini at it.
# Usage: bash stubs/start.sh [PORT] [PARTNER] [KEY]
set -e
cd "$(dirname "$0")/.."
PORT=${1:-8765} PARTNER=${2:-2088000000000001} KEY=${3:-standinmd5key0123456789abcdefgh}
dotnet build 001_ALIPayAss/src/ALIPayAss.vbproj -v q -nologo
OUT=001_ALIPayAss/src/bin/Debug/net48
if [ -z "$DISPLAY" ]; then Xvfb :99 -screen 0 1280x800x24 & export DISPLAY=:99; sleep 1; fi
python3 stubs/gateway/gateway.py "$PORT" "$PARTNER" "$KEY" &
GATEWAY=$!
trap 'kill $GATEWAY' EXIT
grep -q '^\[Ali88_Gateway\]' "$OUT/Setup/Setup.Ini" ||
  printf '\r\n[Ali88_Gateway]\r\nUrl=http://127.0.0.1:%s/gateway.do\r\n' "$PORT" >> "$OUT/Setup/Setup.Ini"
cd "$OUT" && MONO_IOMAP=all mono ALIPayAss.exe
