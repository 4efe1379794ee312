#!/usr/bin/env bash
# Stand-in for the download server behind My.Settings.ParentURL (http://localhost:8080/).
# Lays out a download folder (filelist.txt, "ELROREX SpediVerwaltung.exe" and Telemetry.zip
# holding Ets2Telemetry.exe, both built from the stand-in program StandIn/) and serves it on
# 127.0.0.1 port 8080 with python3's http.server until stopped.
# Use: bash stubs/server.sh [download folder, a new temporary one if left out]
set -euo pipefail
stubs=$(cd "$(dirname "$0")" && pwd)
folder=${1:-$(mktemp -d)}
mkdir -p "$folder" && folder=$(cd "$folder" && pwd)
build=$(mktemp -d)
dotnet build --disable-build-servers "$stubs/StandIn/StandIn.vbproj" -o "$build" >&2
cp "$build/StandIn.exe" "$folder/ELROREX SpediVerwaltung.exe"
cp "$build/StandIn.exe" "$build/Ets2Telemetry.exe"
(cd "$build" && python3 -m zipfile -c "$folder/Telemetry.zip" Ets2Telemetry.exe)
rm -rf "$build"
printf '%s\n' "ELROREX SpediVerwaltung.exe" "Telemetry.zip" > "$folder/filelist.txt"
echo "Serving $folder on http://127.0.0.1:8080/" >&2
exec python3 -m http.server 8080 --bind 127.0.0.1 --directory "$folder"
