#!/usr/bin/env bash
# Installs what this Debian machine lacks, sets up the hosts and stand-ins, builds and runs the tests.
set -euo pipefail
cd "$(dirname "$0")"
. ./setup.sh
dotnet test tests "$@"
