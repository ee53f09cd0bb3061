#!/usr/bin/env bash
# Startet den FTP-Server für GetFTP (Debians pyftpdlib) auf 127.0.0.1:2121, Benutzer ftpuser,
# Passwort geheim. Seine Wurzel run/ftp wird beim ersten Start aus sample/ftp kopiert.
set -e
cd "$(dirname "$0")/.."
mkdir -p run
[ -d run/ftp ] || cp -r sample/ftp run/ftp
exec /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -w -d run/ftp -u ftpuser -P geheim
