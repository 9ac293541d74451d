#!/usr/bin/env bash
# Starts the admin views example (examples/AdminViews) with the Asterisk stand-in on 127.0.0.1:5038.
cd "$(dirname "$0")/../.."
for p in stubs/AmiServer/AmiServer examples/AdminViews/AdminViews; do
  [ -f "$(dirname $p)/bin/Debug/$(basename $p).exe" ] || dotnet build "$p.vbproj" || exit 1
done
bash scripts/servers.sh ami || exit 1
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono examples/AdminViews/bin/Debug/AdminViews.exe; fi
exec xvfb-run -a mono examples/AdminViews/bin/Debug/AdminViews.exe
