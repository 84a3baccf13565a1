#!/bin/bash
# Builds every part and runs every test; starts Xvfb for the Windows Forms tests when DISPLAY is unset.
set -e
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" "$0" "$@"; fi
dotnet build Samples.slnx
dotnet test Samples.slnx --no-build
