#!/bin/sh
# Dummy setup of the virtual installation: copies the option file return into the option file (when both are
# given), waits "duration" seconds and ends with "exit code".
echo "$(date '+%F %T') dummysetup $*" >> /tmp/example-setup.log
opfile=$(printf '%s' "$2" | tr '\\' /); opreturn=$(printf '%s' "$3" | tr '\\' /)
[ -n "$opfile" ] && [ -f "$opreturn" ] && cp "$opreturn" "$opfile"
sleep "${1:-1}"
exit "${4:-0}"
