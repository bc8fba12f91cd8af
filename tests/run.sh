#!/usr/bin/env bash
# Builds the whole solution, then runs every test assembly with xunit's console runner under Mono,
# windows on a virtual X display.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
dotnet build Parts.slnx -c Release -nologo -v q
mapfile -t assemblies < <(find tests -path '*/bin/Release/net48/*.Tests.dll' | sort)
if [ ${#assemblies[@]} -eq 0 ]; then echo "no test assemblies"; exit 0; fi
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
# One process an assembly: a runtime fault in one (Mono unloading a test domain) can't take the others.
status=0
for assembly in "${assemblies[@]}"; do
  xvfb-run -a mono "$runner" "$assembly" -noshadow -parallel none || status=1
done
exit $status
