#!/usr/bin/env bash
# Builds the stand-ins, lays out the served folder and starts the stand-in web update server on 127.0.0.1.
# Usage: bash stubs/start.sh [PORT] [FOLDER]   (defaults: 8080, a new temporary folder)
set -euo pipefail
cd "$(dirname "$0")"
port=${1:-8080}
folder=${2:-$(mktemp -d)}
dotnet build UpdateServer >&2
dotnet build UpdatePackage >&2
mkdir -p "$folder/admin/ftpfiles/updates"
cp UpdatePackage/bin/Debug/net48/UpdatePackage.exe "$folder/admin/ftpfiles/updates/TIMEOFFICE.sfx.exe"
cp UpdatePackage/bin/Debug/net48/UpdatePackage.exe "$folder/admin/ftpfiles/updates/Elririo Patch.sfx.exe"
echo "serving $folder on 127.0.0.1:$port" >&2
exec mono UpdateServer/bin/Debug/net48/UpdateServer.exe "$port" "$folder"
