#!/bin/bash
# Stands in for the Tnes attestation SOAP service: starts server.py on 127.0.0.1.
# Usage: start.sh [port (18080)] [accounts file (accounts.txt here)]. Does nothing when the port already answers;
# otherwise starts the server in the background and waits until the port accepts.
PORT=${1:-18080} DIR=$(cd "$(dirname "$0")" && pwd)
ACCOUNTS=${2:-$DIR/accounts.txt}
up() { (exec 3<>/dev/tcp/127.0.0.1/$PORT) 2>/dev/null; }
up && exit 0
nohup python3 "$DIR/server.py" "$PORT" "$ACCOUNTS" >"/tmp/pap05-attestation-$PORT.log" 2>&1 </dev/null &
for _ in $(seq 100); do up && exit 0; sleep 0.1; done
echo "start.sh: the attestation stand-in did not open port $PORT (see /tmp/pap05-attestation-$PORT.log)" >&2
exit 1
