#!/usr/bin/env bash
# Starts the program as an operator uses it: the backend stand-in on 127.0.0.1, the reader
# stand-in with the card file $HFRDAPI_CARD (default ./card.bin). ./start.sh TEST opens the TEST form.
set -eu
cd "$(dirname "$0")"
port=${IC_SERVER_PORT:-8081}
python3 stubs/server/server.py "$port" & server=$!
trap 'kill $server' EXIT
sleep 1
export IC_SERVER_IP=http://127.0.0.1 IC_SERVER_PORT=$port HFRDAPI_CARD=${HFRDAPI_CARD-$PWD/card.bin}
export LD_LIBRARY_PATH="$PWD/stubs/hfrdapi" MONO_IOMAP=all
exe=$PWD/IC卡管理终端/src/bin/Debug/net48/IC.exe
mono "$exe" "$@"
# 重新登录 restarts the program as a new process: keep the server until the last one ends
while pgrep -f "$exe" >/dev/null; do sleep 1; done
