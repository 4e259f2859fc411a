#!/usr/bin/env bash
# Starts TALRIRA on link type TYPE (0 serial cable, 1 modem call, 2 GPRS modem, 3 socket, 4 none)
# against the unit stand-in of stubs/Unit, which stands in for the unit, its modem and the cable:
# types 0 to 2 reach it through a socat pty, with the ioctl shim of stubs/ttyshim.c. Builds first;
# needs an X display (DISPLAY). The stand-in and the line end when the program ends.
set -e
cd "$(dirname "$0")/.."
type=${1:-4}
port=${UNIT_PORT:-7700}
gcc -shared -fPIC -o stubs/ttyshim.so stubs/ttyshim.c -ldl
dotnet build -v q -nologo src/TALRIRA.vbproj >/dev/null
dotnet build -v q -nologo stubs/Unit/Unit.vbproj >/dev/null
pids=()
trap 'kill "${pids[@]}" 2>/dev/null' EXIT
args=("$type")
if [ "$type" -lt 4 ]; then
  mono stubs/Unit/bin/Debug/net48/Unit.exe "$port" & pids+=($!)
  until (: >"/dev/tcp/127.0.0.1/$port") 2>/dev/null; do sleep 0.2; done
  args=(3 127.0.0.1 "$port")
fi
if [ "$type" -lt 3 ]; then
  pty=/tmp/ttyUnit$port
  socat pty,raw,echo=0,link="$pty" tcp:127.0.0.1:"$port" & pids+=($!)
  until [ -e "$pty" ]; do sleep 0.1; done
  dial=("" "ATD0123456789" "AT+CIPSTART=\"TCP\",\"127.0.0.1\",$port")
  args=("$type" "$pty" 9600)
  [ "$type" -eq 0 ] || args+=("${dial[$type]}")
fi
LD_PRELOAD=$PWD/stubs/ttyshim.so mono src/bin/Debug/net48/TALRIRA.exe "${args[@]}"
