#!/bin/bash
# Builds the three parts and the tests, then runs the tests with mono under xvfb, in a network
# namespace of their own joined only to the device stand-in's (stubs/devices/run-with-devices.sh),
# so that no packet reaches this machine's network, with the stand-ins' host names in a hosts file
# of their own (stubs/hosts.sh).
set -e
cd "$(dirname "$0")"
dotnet build Tests.vbproj -nologo -v q -clp:ErrorsOnly
packages=$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
cd bin/Debug/net48
# A copy of the runner whose config keeps an exception in a background thread from ending the run:
# mono's LDAP client (System.DirectoryServices) lets its reader thread throw when a connection
# closes under it.
mkdir -p runner
cp "$(dirname "$runner")"/* runner/
sed -i 's|<runtime>|<runtime>\n    <legacyUnhandledExceptionPolicy enabled="1" />|' runner/xunit.console.exe.config
runner=runner/xunit.console.exe
rm -f results.xml
export MONO_IOMAP=all
# A home of its own, so that what a run leaves there (the programs' saved settings, the last folder
# of mono's file dialog) does not reach the next run.
export HOME=$(mktemp -d)
bash ../../../../stubs/hosts.sh ../../../../stubs/devices/run-with-devices.sh bash -c 'exec xvfb-run -a mono "$0" Tests.dll -noappdomain -parallel none -xml results.xml "$@"' "$runner" "$@" || status=$?
[ -s results.xml ] || { echo "the test run ended without results"; exit 1; }
python3 - <<'PY'
import xml.etree.ElementTree as ET
a = ET.parse('results.xml').getroot().find('assembly')
print(f"{a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped")
PY
exit ${status:-0}
