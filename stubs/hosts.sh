#!/bin/bash
# Runs a command in a network namespace of its own (loopback only) and a mount namespace whose
# /etc/hosts is a temporary copy that points the licence servers' names at 127.0.0.1 and the SMS
# service's name at 127.0.0.2, where the stand-ins in stubs/ listen. The product is not changed.
# Usage: bash stubs/hosts.sh COMMAND [ARGS...]
exec unshare -n -m bash -c '
ip link set lo up
hosts=$(mktemp)
cat /etc/hosts > "$hosts"
echo "127.0.0.1 activation1.licensing.example activation2.licensing.example activation3.licensing.example" >> "$hosts"
echo "127.0.0.2 activation1.sms-service.example" >> "$hosts"
mount --bind "$hosts" /etc/hosts
"$@"; status=$?
umount /etc/hosts; rm -f "$hosts"
exit $status' hosts "$@"
