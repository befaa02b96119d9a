#!/usr/bin/env bash
# Starts the Demo: builds it, lays out the sample files under the Demo's Windows file names in a
# run folder (first argument, default ./run), links \gsdll32.dll to libgs there, and runs Demo.exe
# in that folder. Needs a display: under Xvfb, run it as `xvfb-run -a ./start.sh`.
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
run=$(mkdir -p "${1:-$top/run}" && cd "${1:-$top/run}" && pwd)
dotnet build "$top/Demo/src/Demo.vbproj" -nologo -v q
app=$(sed -n 's/^[[:space:]]*AppPath = "\(.*\)"[[:space:]]*$/\1/p' "$top/Demo/src/Form1.vb")
for f in "$top"/Demo/samples/*; do
  cp "$f" "$run/$app\\$(basename "$f")"
done
libgs=$(ldconfig -p | awk '/libgs\.so\.10 /{p = $NF} END {print p}')
ln -sfn "$libgs" "$run/\\gsdll32.dll"
cd "$run"
exec mono "$top/Demo/src/bin/Debug/net48/Demo.exe"
