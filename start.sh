#!/usr/bin/env bash
# Starts a plug-in in the host stand-in:  bash start.sh gwlfe|openswat [project file]
# (under xvfb-run -a where there is no display). Builds first and sets up what the plug-in needs.
set -e
cd "$(dirname "$0")"
dotnet build All.sln -v q -nologo > /dev/null
ext=stubs/ExternalProgram/bin/Debug/ExternalProgram.exe
case "$1" in
  gwlfe)
    # GWLFE finds its models below the registry value "Base Directory" (Mono keeps it under /etc/mono/registry).
    base=$PWD/Basins
    mkdir -p "$base/Models/GWLF-E"
    cp "$ext" "$base/Models/GWLF-E/GWLF-E.exe"; cp "$ext" "$base/Models/GWLF-E/UAViewer.exe"
    csharp -e "Microsoft.Win32.Registry.SetValue(@\"HKEY_LOCAL_MACHINE\SOFTWARE\AQUA TERRA Consultants\BASINS\", \"Base Directory\", \"$base\");"
    dll=GWLFE/src/bin/Debug/GWLFE.dll ;;
  openswat)
    dll=OpenSWAT/src/bin/Debug/OpenSWAT.dll ;;
  *) echo "usage: bash start.sh gwlfe|openswat [project file]"; exit 2 ;;
esac
shift
MONO_IOMAP=all exec mono stubs/Host/bin/Debug/MapWindowHost.exe "$dll" "$@"
