#!/usr/bin/env bash
# Startet GetFTP (Fenster, unter Xvfb, wo keine Anzeige ist) oder GetFTPKonsole im Arbeitsordner
# run/, der Parameter.ini, Log.txt und Logs\ hält. Ohne Parameter.ini wird sample/Parameter.ini kopiert.
set -e
cd "$(dirname "$0")/.."
programm=${1:-GetFTP}
exe=$PWD/$(ls -d */src/bin/Debug/net48/$programm.exe | head -1)
mkdir -p run && cd run
[ -f Parameter.ini ] || { cp ../sample/Parameter.ini . && mkdir -p "$(sed -n 5p Parameter.ini)"; }
export MONO_IOMAP=all LANG=de_DE.UTF-8
set --
[ $programm != GetFTP ] || [ -n "$DISPLAY" ] || set -- xvfb-run -a
exec "$@" mono "$exe"
