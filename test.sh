#!/bin/bash
# Builds every part and runs every test, with the web site served by ./web.sh; starts Xvfb for the
# Windows Forms tests when DISPLAY is unset, with -noreset so that a test that connects as another
# leaves does not meet a server in reset.
set -e
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" "$0" "$@"; fi
dotnet build Samples.slnx
./web.sh start
trap './web.sh stop' EXIT
until curl -sf -o /dev/null http://127.0.0.1:8080/WebApplicationA/WebForm1.aspx; do sleep 1; done
dotnet test Samples.slnx --no-build
