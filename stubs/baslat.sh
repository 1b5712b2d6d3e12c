#!/usr/bin/env bash
# Starts DordeTra with its stand-ins: builds, creates the local database beside the program from
# the schema and the sample data when it is missing, starts the central SQL Server's stand-in on
# 127.0.0.1:14330 (its database merkez.db beside the program, made the same way), then opens
# Form_Main. Under Xvfb: xvfb-run -a bash stubs/baslat.sh
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build All.slnx -v q -nologo >/dev/null
bin=001_DordeTra/src/bin/Debug/net48
mono stubs/VeritabaniKur/bin/Debug/net48/VeritabaniKur.exe "$bin/DordeTra.sdf" "$bin/Veritabani.sql" stubs/ornek_veri.sql
mono stubs/SqlSunucu/bin/Debug/net48/SqlSunucu.exe 14330 "$bin/merkez.db" "$bin/Veritabani.sql" stubs/ornek_veri.sql &
sunucu=$!
trap 'kill $sunucu' EXIT
sleep 2
MONO_IOMAP=all mono "$bin/DordeTra.exe"
