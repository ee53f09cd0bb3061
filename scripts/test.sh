#!/usr/bin/env bash
# Installiert, baut beide Programme und die Tests und führt die Tests aus (unter Xvfb, wo keine Anzeige ist).
set -e
cd "$(dirname "$0")/.."
scripts/install.sh
export MONO_IOMAP=all LANG=de_DE.UTF-8 DOTNET_CLI_UI_LANGUAGE=en
dotnet build GetFTP.slnx
[ -n "$DISPLAY" ] || set -- xvfb-run -a
exec "$@" dotnet test GetFTP.slnx --no-build
