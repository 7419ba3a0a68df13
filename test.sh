#!/usr/bin/env bash
# Builds the solution and runs every test, with the X display that the Windows Forms test needs.
set -euo pipefail
cd "$(dirname "$0")"
xvfb-run -a dotnet test Enterprise.slnx
