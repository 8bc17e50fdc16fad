#!/bin/bash
# Stand-in for a Windows machine (non-Windows runs only): lays out a working copy of the baseline
# machine in DEST and writes DEST/env, the Windows environment variables as NAME=VALUE lines
# (those Windows gives a 32-bit process, as the program is built, on 64-bit Windows).
#   DEST/registry  the machine hive (Mono's registry format), for MONO_REGISTRY_PATH
#   DEST/C         the system drive: Windows, Program Files, ProgramData, Users
#   DEST/wmi       the WMI repository of the System.Management stand-in, for WMI_REPOSITORY
#   DEST/bin       links that take the URLs the program opens to the browser stand-in
# @MACHINE@ in registry values and WMI data stands for DEST/C. An existing DEST is kept as it is.
set -e
HERE="$(cd "$(dirname "$0")" && pwd)"
DEST="$(mkdir -p "$1" && cd "$1" && pwd)"
if [ ! -e "$DEST/env" ]; then
    cp -r "$HERE/registry" "$DEST/registry"
    cp -r "$HERE/files" "$DEST/C"
    cp -r "$HERE/wmi" "$DEST/wmi"
    find "$DEST/C" -name .keep -delete
    find "$DEST/registry" "$DEST/wmi" -type f -exec sed -i "s|@MACHINE@|$DEST/C|g" {} +
    # Mono starts a URL as a program found on PATH: each address the program opens becomes a
    # link to the browser stand-in in DEST/bin.
    for URL in $(grep -ho 'Process.Start("https\?://[^"]*")' "$HERE/../../src/"*.vb | cut -d'"' -f2); do
        mkdir -p "$(dirname "$DEST/bin/$URL")"
        ln -sf "$HERE/../bin/browser" "$DEST/bin/$URL"
    done
    C="$DEST/C"
    cat > "$DEST/env" <<ENV
MONO_REGISTRY_PATH=$DEST/registry
WMI_REPOSITORY=$DEST/wmi
MONO_IOMAP=all
SYSTEMDRIVE=$C
SYSTEMROOT=$C/Windows
windir=$C/Windows
ProgramFiles=$C/Program Files
ProgramW6432=$C/Program Files
ProgramFiles(x86)=$C/Program Files (x86)
CommonProgramFiles=$C/Program Files/Common Files
CommonProgramW6432=$C/Program Files/Common Files
CommonProgramFiles(x86)=$C/Program Files (x86)/Common Files
ALLUSERSPROFILE=$C/ProgramData
ProgramData=$C/ProgramData
USERPROFILE=$C/Users/Administrator
APPDATA=$C/Users/Administrator/AppData/Roaming
LOCALAPPDATA=$C/Users/Administrator/AppData/Local
PROCESSOR_ARCHITECTURE=x86
PROCESSOR_ARCHITEW6432=AMD64
ENV
fi
