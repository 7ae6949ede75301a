#!/bin/sh
# Dummy setup of the virtual installation: waits "duration" seconds and ends with "exit code".
echo "$(date '+%F %T') dummysetup $*" >> /tmp/example-setup.log
sleep "${1:-1}"
exit "${4:-0}"
