#!/usr/bin/env bash
# Starts the example host: builds what is needed, prepares the working folder run/ (kept between
# runs), starts the stand-in log service, runs the example there with the arguments given, then
# prints what the service recorded and stops it. Run it on a display: the notice is a dialog.
set -eu
cd "$(dirname "$0")"
site="$(pwd)/stubs/site"
for project in example/Example.vbproj stubs/LogService/LogService.vbproj; do
  dotnet build "$project" -nologo -v q -clp:ErrorsOnly >/dev/null || { dotnet build "$project" -nologo -v q; exit 1; }
done
# Under Mono the public folder that the code names is one folder name in the working directory.
public='run/c:\users\public\second opinion\'
mkdir -p "$public"
cp stubs/site/version.ini "$public"
printf '[Locations]\r\nDatabasePath=%s\r\nDocumentPath=%s\r\n' "$site" "$site" > "$public/settings.ini"
mono stubs/LogService/bin/Debug/net48/LogService.exe > run/logservice.out 2>&1 &
service=$!
trap 'kill $service' EXIT
for _ in $(seq 50); do grep -q listening run/logservice.out && break; sleep 0.2; done
(cd run && mono ../example/bin/Debug/net48/Example.exe "$@")
echo "The log service recorded:"
tail -n +2 run/logservice.out
