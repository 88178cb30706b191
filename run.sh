#!/bin/bash
# Starts one program or add-in: ./run.sh NAME (see README.md for the names).
cd "$(dirname "$0")"
export MONO_IOMAP=all DOTNET_CLI_TELEMETRY_OPTOUT=1 DOTNET_NOLOGO=1
build() { dotnet build "$1" -nologo -v q -clp:ErrorsOnly >&2 || exit 1; }
case "$1" in
  FaEng64)
    build 001_FaEng64/example/FaEng64Example.vbproj
    mono 001_FaEng64/example/bin/Debug/net48/FaEng64Example.exe ;;
  Xad64)
    build 006_Xad64/example/Xad64Example.vbproj
    mono 006_Xad64/example/bin/Debug/net48/Xad64Example.exe ;;
  *)
    echo "usage: ./run.sh NAME   (NAME: see README.md)" >&2; exit 2 ;;
esac
