#!/usr/bin/env bash
# Starts the device stand-in (stubs/DeviceStandIn) and the program under Xvfb, both inside a private
# network namespace whose loopback also has 127.0.0.2, with the program's discovery pointed at 127.0.0.1.
# Run as root. Nothing leaves the machine. Screenshot: DISPLAY=:99 import -window root shot.png
set -euo pipefail
cd "$(dirname "$0")"
NS=mamos
export MONO_IOMAP=all DISPLAY="${DISPLAY:-:99}"
dotnet build MultiMaMoS.sln -v q -nologo
dotnet build stubs/DeviceStandIn -v q -nologo
ip netns add "$NS" 2>/dev/null || true
ip -n "$NS" link set lo up
ip -n "$NS" addr add 127.0.0.2/8 dev lo 2>/dev/null || true
INI="$HOME/MultiMaMoS/MultiMaMoS.ini"
mkdir -p "$(dirname "$INI")"
touch "$INI"
if ! grep -qi '^DiscoveryAddress=' "$INI"; then
    if grep -qi '^\[MainSettings\]' "$INI"; then
        sed -i '/^\[[Mm]ain[Ss]ettings\]/a DiscoveryAddress=127.0.0.1\r' "$INI"
    else
        printf '\r\n[MainSettings]\r\nDiscoveryAddress=127.0.0.1\r\n' >> "$INI"
    fi
fi
pgrep -f "Xvfb $DISPLAY" >/dev/null || { Xvfb "$DISPLAY" -screen 0 1600x1000x24 & sleep 1; }
ip netns exec "$NS" dotnet stubs/DeviceStandIn/bin/Debug/net10.0/DeviceStandIn.dll --discovery 127.0.0.1 &
STANDIN=$!
trap 'kill $STANDIN' EXIT
sleep 1
ip netns exec "$NS" mono MultiMaMoS/src/bin/Debug/net48/MultiMaMoS.exe "$@"
