#!/usr/bin/env bash
# Builds every project of Enterprise.sln (net48) and runs every test assembly under Mono with the xunit console
# runner, each under its own Xvfb screen. Ends with one line "N passed, N failed"; exits non-zero when the build or a test fails.
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# The EPM is a US practice's program: the tests run in the US English culture (money and date text).
export LANG=en_US.UTF-8
# The print tests' printer: the CUPS server that tests/GalraNo.Epm.Components.UI.Tests/printer-setup.sh starts (Mono's
# printing reads the server from the environment when it first loads, before a test could name it).
export CUPS_SERVER=127.0.0.1:6310
dotnet build Enterprise.sln -c Release -m -nologo -v minimal -clp:ErrorsOnly || { echo "build failed"; exit 1; }
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="${packages%/}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
rm -rf TestResults && mkdir -p TestResults
# The SQL Server stand-in (stubs/SqlServer) for the EPM database (DSN NGProd), unless one is running.
sqlserver=""
(exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null || { mono stubs/SqlServer/bin/Release/net48/SqlServer.exe 1433 > TestResults/SqlServer.log 2>&1 & sqlserver=$!; sleep 1; }
status=0
# Each test assembly gets a screen of its own (the WinForms tests need one).
xr=""; command -v xvfb-run >/dev/null && xr="xvfb-run -a"
for proj in $(dotnet sln Enterprise.sln list | grep '^tests/' | tr '\\' '/'); do
  name=$(sed -n 's:.*<AssemblyName>\(.*\)</AssemblyName>.*:\1:p' "$proj")
  [ -n "$name" ] || name=$(basename "$proj" | sed 's/\.[cv][sb]proj$//')
  dll="$(dirname "$proj")/bin/Release/net48/$name.dll"
  # Mono now and then hangs unloading the runner's test AppDomain after the last test: a run cut off by the
  # timeout is run again (up to three times in all). The timeout kills the whole run at once: a Mono that hangs in its
  # own crash report blocks SIGTERM, and would outlive an xvfb-run that SIGTERM ends (and keep tee waiting).
  # A run whose screen did not start (xvfb-run now and then fails to open its display) is run again too, and so is
  # one that Mono's own native code crashed (now and then a SIGSEGV while X11 maps a window), and one that ended
  # before it wrote its results at all (Xvfb itself failing to start is one such end).
  for attempt in 1 2 3; do
    timeout -s KILL 300 $xr mono "$runner" "$dll" -noshadow -nologo -parallel none -xml "TestResults/$name.xml" 2>&1 | tee "TestResults/$name.log"; rc=${PIPESTATUS[0]}
    [ $rc -ne 0 ] && { [ ! -s "TestResults/$name.xml" ] || [ $rc -eq 124 ] || [ $rc -eq 137 ] || grep -q "Could not open display" "TestResults/$name.log" || grep -q "Native Crash Reporting" "TestResults/$name.log"; } || break
  done
  [ $rc -eq 0 ] || status=1
  # An assembly cut off before it wrote its results counts as one failure.
  [ $rc -eq 0 ] || [ -s "TestResults/$name.xml" ] || echo "$name" >> TestResults/unfinished.txt
done
# The engine's own NUnit tests (part 064), with the NUnit console runner; three tests that need what is not here
# (a file not in the repository, Windows paths, a logger the library makes optional) are left out by the filter.
nunit="${packages%/}/nunit.consolerunner/3.16.3/tools/nunit3-console.exe"
timeout 900 mono "$nunit" GalraNo.Interfaces.UnitTests/src/bin/Release/net48/GalraNo.Interfaces.UnitTests.dll --noheader \
  --result=TestResults/GalraNo.Interfaces.UnitTests.nunit.xml \
  --where "test != GalraNo.Interfaces.UnitTest.TestXmlHelpers.Test_Transform && test != GalraNo.Interfaces.UnitTests.Interfaces.MRI.Services.TestDefaultWindowsServiceProvider.Test_Get_Containing_Directory && test != GalraNo.Interfaces.UnitTests.Interfaces.Common.Remoting.Client.TestClientEventHandler.Test_Null_Logger_Throws_Exception" \
  > TestResults/nunit.log || status=1
# The failed tests by name, so that the end of the output says which ones they were.
grep -h -e "\[FAIL\]" -e ") Failed : " -e ") Error : " TestResults/*.log 2>/dev/null | sort -u
# An assembly cut off before its results, by name, with the last lines that its run printed.
for n in $(cat TestResults/unfinished.txt 2>/dev/null); do echo "cut off: $n"; tail -n 15 "TestResults/$n.log"; done
python3 - <<'PY'
import glob, xml.etree.ElementTree as ET
p = f = 0
for x in glob.glob("TestResults/*.xml"):
    root = ET.parse(x).getroot()
    if root.tag == "test-run":
        p += int(root.get("passed", 0)); f += int(root.get("failed", 0))
    for a in root.iter("assembly"):
        p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0))
import os
if os.path.exists("TestResults/unfinished.txt"):
    f += len(open("TestResults/unfinished.txt").read().split())
print(f"{p} passed, {f} failed")
PY
[ -n "$sqlserver" ] && kill $sqlserver
exit $status
