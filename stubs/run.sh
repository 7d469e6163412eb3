#!/bin/bash
# Runs a command against the licence server and SMS service stand-ins: builds them, then, inside
# hosts.sh's namespaces, starts them on 127.0.0.1:8000 and 127.0.0.2:8000, runs the command and
# stops them. The SMS service's users are stubs/SmsService/users.txt; what it "sends" goes to the
# file named by $SMS_OUTBOX, which is printed at the end.
# Usage: bash stubs/run.sh COMMAND [ARGS...]
set -e
stubs="$(cd "$(dirname "$0")" && pwd)"
for s in LicenceServer SmsService; do
    dotnet build "$stubs/$s/$s.vbproj" -nologo -v q -clp:ErrorsOnly >/dev/null
done
export SMS_OUTBOX=$(mktemp)
exec bash "$stubs/hosts.sh" bash -c '
bin=bin/Debug/net48
mono "$0/LicenceServer/$bin/LicenceServer.exe" 127.0.0.1 8000 > /dev/null & licence=$!
mono "$0/SmsService/$bin/SmsService.exe" 127.0.0.2 8000 "$0/SmsService/users.txt" "$SMS_OUTBOX" > /dev/null & sms=$!
for i in $(seq 50); do
    (exec 3<>/dev/tcp/127.0.0.1/8000 && exec 3<>/dev/tcp/127.0.0.2/8000) 2>/dev/null && break
    sleep 0.2
done
"$@"; status=$?
kill $licence $sms
echo "SMS outbox ($SMS_OUTBOX):"; cat "$SMS_OUTBOX"
exit $status' "$stubs" "$@"
