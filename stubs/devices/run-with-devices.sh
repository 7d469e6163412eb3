#!/bin/bash
# Runs a command beside the device stand-in (devices.py) on a network of their own: the command in a
# new network namespace (loopback up, veth dm0 10.11.0.1/24), the devices in another (dm1, 10.11.0.2-5),
# joined by the veth pair, so that no packet leaves the two. The devices' printout goes to the file
# named by DEVICES_LOG (exported to the command; a temporary file by default).
# Usage: stubs/devices/run-with-devices.sh CMD [ARGS...]
set -e
if [ "$DEVICES_NS" = "" ]; then
    export DEVICES_NS=dmdevices$$
    exec unshare -n "$0" "$@"
fi
dir=$(cd "$(dirname "$0")" && pwd)
export DEVICES_LOG=${DEVICES_LOG:-$(mktemp)}
ip link set lo up
ip netns add $DEVICES_NS
trap 'kill $devices 2>/dev/null; wait $devices 2>/dev/null || true; ip netns del $DEVICES_NS' EXIT
ip link add dm0 type veth peer name dm1
ip link set dm1 netns $DEVICES_NS
ip addr add 10.11.0.1/24 broadcast + dev dm0
ip -n $DEVICES_NS link set lo up
for host in 2 3 4 5; do ip -n $DEVICES_NS addr add 10.11.0.$host/24 broadcast + dev dm1; done
ip -n $DEVICES_NS link set dm1 up
ip link set dm0 up
: > "$DEVICES_LOG"
ip netns exec $DEVICES_NS python3 -u "$dir/devices.py" 10.11.0 >> "$DEVICES_LOG" 2>&1 &
devices=$!
for i in $(seq 50); do grep -q "^ready" "$DEVICES_LOG" && break; sleep 0.1; done
status=0
"$@" || status=$?
exit $status
