#!/bin/sh
# Installs what is missing (Mono, Xvfb, PostgreSQL; NuGet packages on build), starts the company
# database stand-in freshly seeded, builds and runs the tests under Xvfb in culture pl-PL.
set -e
cd "$(dirname "$0")/.."
PAKIETY="mono-devel libmono-system-windows-forms4.0-cil libmono-system-data4.0-cil xvfb xauth postgresql"
dpkg -s $PAKIETY >/dev/null 2>&1 || { apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q --no-install-recommends $PAKIETY; }
stubs/Baza/start.sh
dotnet build tests/Testy.vbproj
xvfb-run -a env LANG=pl_PL.UTF-8 MONO_IOMAP=all mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" tests/bin/Debug/net48/Testy.dll -parallel none
