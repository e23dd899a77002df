#!/usr/bin/env bash
# Builds FalconSup, prepares the database and settings (scripts/setup.sh) and starts the program.
set -eu
cd "$(dirname "$0")"
dotnet build -v q -nologo src/FalconSup.vbproj
bash scripts/setup.sh
export LANG=pt_BR.UTF-8 MONO_IOMAP=all
exec mono src/bin/Debug/net48/FalconSup.exe
