#!/usr/bin/env bash
# Starts DordeTra with its stand-ins: builds, creates the local database beside the program
# from the schema and the sample data when it is missing, then opens Form_Main.
# Under Xvfb: xvfb-run -a bash stubs/baslat.sh
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build All.slnx -v q -nologo >/dev/null
bin=001_DordeTra/src/bin/Debug/net48
mono stubs/VeritabaniKur/bin/Debug/net48/VeritabaniKur.exe "$bin/DordeTra.sdf" "$bin/Veritabani.sql" stubs/ornek_veri.sql
MONO_IOMAP=all exec mono "$bin/DordeTra.exe"
