#!/usr/bin/env bash
# Builds XunJian and starts it under Mono with the stand-ins of stubs/ in place of Windows:
# the registry seed (copied to a scratch folder, so the tracked seed is never written), the
# WMI repository file, and the SQL Server stand-in, which runs in the background on
# 127.0.0.1:1433 with login sa / XunJian#2026 and its databases in ~/.xunjian-sqlserver,
# and stops when the window closes.
set -e
here=$(cd "$(dirname "$0")" && pwd)
dotnet build "$here/../src/XunJian.vbproj" -v q -nologo -clp:ErrorsOnly
dotnet build "$here/SqlServer/SqlServer.vbproj" -v q -nologo -clp:ErrorsOnly
scratch=$(mktemp -d)
cp -r "$here/registry/." "$scratch/"
mono "$here/SqlServer/bin/Debug/net48/SqlServer.exe" -port 1433 -data "$HOME/.xunjian-sqlserver" -login sa -password 'XunJian#2026' &
server=$!
trap 'kill $server; rm -rf "$scratch"' EXIT
export MONO_REGISTRY_PATH="$scratch"
export WMI_REPOSITORY="$here/wmi-repository.mof"
export MONO_IOMAP=all
mono "$here/../src/bin/Debug/net48/XunJian.exe"
