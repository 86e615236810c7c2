#!/usr/bin/env bash
# Stand-in for an AIS receiver with a TCP output (stub, not part of the program).
# It serves an NMEA file to every client that connects to 127.0.0.1:PORT, one line at a time
# with CR LF endings and a short pause between lines, then closes that client's connection.
# Each client gets the whole file from the start (socat forks one child per connection).
#
# Usage: receptor.sh [PORT] [FILE] [PAUSE]
#   PORT   TCP port on 127.0.0.1 (default 10110)
#   FILE   NMEA file to serve (default muestra.nmea beside this script)
#   PAUSE  seconds between lines (default 0.3)
# Needs socat (Debian package socat). Stop it with Ctrl+C.
set -euo pipefail

# One client's session: socat runs this script again with --serve, stdout being the socket.
if [ "${1:-}" = "--serve" ]; then
    while IFS= read -r linea || [ -n "$linea" ]; do
        # A client that hangs up ends its session quietly.
        printf '%s\r\n' "${linea%$'\r'}" 2>/dev/null || exit 0
        sleep "$RECEPTOR_PAUSE"
    done < "$RECEPTOR_FILE"
    exit 0
fi

PORT=${1:-10110}
FILE=${2:-$(dirname "${BASH_SOURCE[0]}")/muestra.nmea}
PAUSE=${3:-0.3}

[ -r "$FILE" ] || { echo "receptor.sh: cannot read $FILE" >&2; exit 1; }
command -v socat >/dev/null || { echo "receptor.sh: socat is not installed" >&2; exit 1; }

# Paths go to the child through the environment, so the socat address holds no quotes,
# backslashes, commas or colons for socat's own parser to take apart.
export RECEPTOR_FILE RECEPTOR_PAUSE=$PAUSE RECEPTOR_SELF
RECEPTOR_FILE=$(realpath "$FILE")
RECEPTOR_SELF=$(realpath "${BASH_SOURCE[0]}")
echo "AIS receiver stand-in: serving $RECEPTOR_FILE on 127.0.0.1:$PORT (pause ${PAUSE}s)" >&2
exec socat TCP-LISTEN:"$PORT",bind=127.0.0.1,reuseaddr,fork \
    SYSTEM:'set -f; IFS=; exec bash $RECEPTOR_SELF --serve'
