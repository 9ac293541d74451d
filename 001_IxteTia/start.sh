#!/usr/bin/env bash
# Starts the launcher (IxteTia) with its FTP version server on 127.0.0.1:2121 (Debian's python3-pyftpdlib).
cd "$(dirname "$0")/.."
bash scripts/servers.sh ftp || exit 1
[ -f 001_IxteTia/src/bin/Debug/IxteTia.exe ] || dotnet build 001_IxteTia/src/IxteTia.vbproj || exit 1
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono 001_IxteTia/src/bin/Debug/IxteTia.exe; fi
exec xvfb-run -a mono 001_IxteTia/src/bin/Debug/IxteTia.exe
