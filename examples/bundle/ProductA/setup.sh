#!/bin/sh
# Stand-in product setup: notes the call and lives about 1 s (a setup that exits at once looks failed under Mono).
echo "$(date '+%F %T') setup $*" >> /tmp/example-setup.log
sleep 1
