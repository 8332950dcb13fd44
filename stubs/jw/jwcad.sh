#!/usr/bin/env bash
# Stand-in for Jw_cad, the CAD program that runs this one as an external transform: it puts the
# sample drawing JWC_TEMP.TXT into the Jw_cad folder (the one set in 編集 > 外部変形設定), starts
# the program as Jw_cad's batch file does (with an argument), waits for it to end and prints the
# JWC_TEMP.TXT that came back.
# Usage, from the project root after `dotnet build src`: stubs/jw/jwcad.sh FOLDER
set -euo pipefail
root="$(cd "$(dirname "$0")/../.." && pwd)"
dir="${1:?usage: jwcad.sh FOLDER}"
mkdir -p "$dir"
cp "$root/stubs/jw/JWC_TEMP.TXT" "$dir/JWC_TEMP.TXT"
run=""
[ -n "${DISPLAY:-}" ] || run="xvfb-run -a"
MONO_IOMAP=all $run mono "$root/src/bin/Debug/net48/vbn169.exe" jw
echo "--- $dir/JWC_TEMP.TXT ---"
cat "$dir/JWC_TEMP.TXT"
