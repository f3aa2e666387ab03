#!/usr/bin/env bash
# Starts ZallaTra under Mono. Builds it when it is not built yet, creates its databases in the
# program folder, and writes the registry entries that the program's installer would (Path, the
# program folder, and Version, the program's file version). "/dockside" opens DocksideMainform.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
app="$root/ZallaTra/src/bin/Debug/net48"
[ -f "$app/ZallaTra.exe" ] || dotnet build "$root/ZallaTra.sln" -nologo -v q
bash "$root/scripts/create-db.sh" "$app"
csharp -e "var k = @\"HKEY_LOCAL_MACHINE\\SOFTWARE\\Fisheries and Oceans Canada\\BRAVETRA Rec ELog\";
  Microsoft.Win32.Registry.SetValue(k, \"Path\", \"$app/\");
  Microsoft.Win32.Registry.SetValue(k, \"Version\", System.Diagnostics.FileVersionInfo.GetVersionInfo(\"$app/ZallaTra.exe\").FileVersion);"
cd "$app"
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono ZallaTra.exe "$@"; else exec xvfb-run -a mono ZallaTra.exe "$@"; fi
