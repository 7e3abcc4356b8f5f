#!/usr/bin/env bash
# Starts DRAVAFEN: builds it if needed and runs it from its working folder ($DRAVAFEN_HOME,
# ~/dravafen by default), outside the project folders.
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build -nologo -v q "$here/src/DRAVAFEN.vbproj" >/dev/null
work=${DRAVAFEN_HOME:-$HOME/dravafen}
mkdir -p "$work"
# Mono keeps "\" in file names: the program's CurrentDirectory & "\Wz.mdb" is this file.
ln -sf "$here/src/bin/Debug/net48/Wz.mdb" "$work\\Wz.mdb"
export LANG=pl_PL.ISO-8859-1
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :99 -screen 0 1920x1080x24 >/dev/null 2>&1 &
  export DISPLAY=:99
  sleep 1
fi
cd "$work"
exec mono "$here/src/bin/Debug/net48/DRAVAFEN.exe" "$@"
