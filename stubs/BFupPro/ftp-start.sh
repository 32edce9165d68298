#!/bin/bash
# Stands in for the Hiroba FTP server: starts Debian's pyftpdlib on 127.0.0.1 for the BFupPro stand-in and
# HirobaWebFtpClient. Usage: ftp-start.sh [port] [user] [password] [root folder]. Does nothing when the port
# already answers; otherwise starts the server in the background and waits until the port accepts.
PORT=${1:-2121} USER_=${2:-user} PASS=${3:-pass} ROOT=${4:-/tmp/pap05-ftproot}
up() { (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null; }
up && exit 0
mkdir -p "$ROOT"
nohup /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "$PORT" -u "$USER_" -P "$PASS" -d "$ROOT" -w \
  >"/tmp/pap05-ftp-$PORT.log" 2>&1 </dev/null &
for _ in $(seq 100); do up && exit 0; sleep 0.1; done
echo "ftp-start.sh: pyftpdlib did not open port $PORT (see /tmp/pap05-ftp-$PORT.log)" >&2
exit 1
