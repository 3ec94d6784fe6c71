#!/bin/bash
# Starts TRS Client with what it needs from stubs/: the test certificate, the signer stand-in
# beside TRSClient.exe and the TRS stand-in on http://localhost:${PORT:-8080}/. Shows the window on
# $DISPLAY, or under Xvfb when none is set.
set -e
cd "$(dirname "$0")"
bash stubs/make-test-cert.sh
for project in TRSClient/src/TRSClient.vbproj stubs/SignerStandIn/SignerStandIn.csproj stubs/TRSStandIn/TRSStandIn.vbproj; do
    dotnet build "$project" -o out -nologo -v q > /dev/null
done
mono out/TRSStandIn.exe "${PORT:-8080}" &
server=$!
trap 'kill $server' EXIT
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then
    mono out/TRSClient.exe
else
    xvfb-run -a mono out/TRSClient.exe
fi
