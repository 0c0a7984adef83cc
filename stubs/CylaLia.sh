#!/bin/sh
# Stand-in for Windows naming a process after its executable: under Mono a process started from
# CylaLia.exe is named after the runtime, so nothing finds it by the name "CylaLia". The README's
# SELNENEX start puts this script in place of CylaLia.exe, keeps the real assembly beside it as
# CylaLia.real.exe and a copy of mono-sgen named CylaLia, which runs it under that name. Not with
# exec: Mono names a process it started itself after the started path, so SELNENEX would miss it.
d=$(dirname "$0")
"$d/CylaLia" "$d/CylaLia.real.exe" "$@"
