#!/usr/bin/env bash
# Installiert Debians Pakete, die GetFTP, GetFTPKonsole und die Tests brauchen; Vorhandenes wird übersprungen.
set -e
fehlt=$(for p in mono-complete xvfb libgdiplus xdg-utils python3-pyftpdlib xdotool; do dpkg -s $p >/dev/null 2>&1 || echo $p; done)
[ -z "$fehlt" ] && exit 0
apt-get update -qq
DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $fehlt
