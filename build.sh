#!/usr/bin/env bash
# Installs what this Debian machine lacks, builds everything and runs all tests.
#   ./build.sh          install, build, test
#   ./build.sh build    install and build only (the program lands in bin/)
set -euo pipefail
cd "$(dirname "$0")"
SUDO=""; [ "$(id -u)" = 0 ] || SUDO=sudo
need=()
for p in mono-complete xvfb xauth unixodbc unixodbc-dev libsqliteodbc libsqlite3-dev sqlite3 gcc make; do
  dpkg -s "$p" >/dev/null 2>&1 || need+=("$p")
done
if [ ${#need[@]} -gt 0 ]; then
  $SUDO apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -qq "${need[@]}"
fi
$SUDO bash stubs/odbc/install.sh
make -s -C stubs/odbc template
dotnet build DeskCalendar.slnx -c Release -nologo -v q
[ "${1:-}" = build ] && exit 0
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
status=0
for dll in Tests/WindowsApplication1.Tests/bin/Release/WindowsApplication1.Tests.dll 003_ClassLibrary/Tests/bin/Release/ClassLibrary.Tests.dll; do
  out="$(dirname "$dll")/results.xml"
  (cd "$(dirname "$dll")" && HOME="$(mktemp -d)" MONO_IOMAP=all xvfb-run -a timeout 1500 mono "$runner" "$(basename "$dll")" -noshadow -xml results.xml) || status=1
  total=$(grep -o 'total="[0-9]*"' "$out" | head -1 | tr -dc 0-9)
  if [ "${total:-0}" -eq 0 ]; then echo "no test ran in $dll"; status=1; fi
done
exit $status
