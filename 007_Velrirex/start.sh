#!/usr/bin/env bash
# Starts the agent desktop (Velrirex) with the call-centre stand-in stubs/CallCentre: configuration, sign-in and CRM
# services and the ACD server on 127.0.0.1:8780-8782. Its agents are in stubs/CallCentre/callcentre.xml.
cd "$(dirname "$0")/.."
[ -f 007_Velrirex/src/bin/Debug/Velrirex.exe ] && [ -f stubs/CallCentre/bin/Debug/CallCentre.exe ] || dotnet build Suite.sln || exit 1
bash scripts/servers.sh callcentre || exit 1
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono 007_Velrirex/src/bin/Debug/Velrirex.exe; fi
exec xvfb-run -a mono 007_Velrirex/src/bin/Debug/Velrirex.exe
