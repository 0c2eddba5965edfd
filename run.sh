#!/usr/bin/env bash
# Starts the program 006 (Module1.Main) under Mono, with the stand-ins it calls (stubs/).
# Builds it first if needed. Arguments are passed to the program (a map file to open).
set -euo pipefail
cd "$(dirname "$0")"
exe=006_20031110/src/bin/Debug/net48/20031110.exe
[ -f "$exe" ] || dotnet build 006_20031110/src/20031110.vbproj
stubs/start-standins.sh >/dev/null
. stubs/run/standins.env
# The original setup created HKLM\SOFTWARE\Calvirix with an empty Date value; do the same when
# the key is absent, and nothing else (the trial is counted by the program).
if ! csharp -e 'System.Environment.Exit(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\Calvirix") == null ? 1 : 0);' >/dev/null 2>&1; then
  csharp -e 'var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\\Calvirix"); k.SetValue("Date", ""); k.Close();'
fi
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH"
status=0
mono "$exe" "$@" || status=$?
stubs/start-standins.sh --stop
exit $status
