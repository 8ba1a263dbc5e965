#!/usr/bin/env bash
# Builds every part, starts the stand-ins of stubs/, runs the tests under Mono and Xvfb, stops them.
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build All.slnx -v q -nologo || exit 1
mono stubs/SqlServer/bin/Debug/SqlServer.exe databases > /tmp/sqlserver-standin.log 2>&1 &
sql=$!
mono stubs/Chapter5WebService/bin/Debug/Chapter5WebService.exe > /tmp/webservice-standin.log 2>&1 &
ws=$!
trap 'kill $sql $ws 2>/dev/null' EXIT
for port in 1433 80; do
  for i in $(seq 50); do (echo > /dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.2; done
done
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
(cd tests/bin/Debug && timeout 900 xvfb-run -a mono "$runner" Tests.dll -parallel none -noappdomain -xml results.xml)
rc=$?
total=$(grep -o 'total="[0-9]*"' tests/bin/Debug/results.xml | head -1 | grep -o '[0-9]*')
failed=$(grep -o 'failed="[0-9]*"' tests/bin/Debug/results.xml | head -1 | grep -o '[0-9]*')
echo "$((total - failed)) passed, $failed failed"
exit $rc
