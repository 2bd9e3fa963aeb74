#!/usr/bin/env bash
# Builds every project and runs all the tests under Mono; ends with "N passed, N failed".
set -u
cd "$(dirname "$0")"
export MONO_IOMAP=all
tests=(
  001_ReportGuruv10/Tests/ReportGuruv10.Tests.vbproj
  002_MindFusionMasterChart/Tests/MindFusion.MasterChart.Tests.csproj
)
dlls=()
for p in "${tests[@]}" 002_MindFusionMasterChart/example/ChartExample.csproj; do
  dotnet build "$p" -nologo -v q -clp:ErrorsOnly || { echo "build failed: $p"; echo "0 passed, 1 failed"; exit 1; }
done
for p in "${tests[@]}"; do
  dlls+=("$(dirname "$p")/bin/Debug/net48/$(basename "${p%.*proj}").dll")
done
runner=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
out=$(xvfb-run -a mono "$runner" "${dlls[@]}" -noshadow -parallel none 2>&1); rc=$?
echo "$out"
read -r total failed errors < <(echo "$out" | grep -oE 'Total: +[0-9]+, Errors: +[0-9]+, Failed: +[0-9]+' |
  sed -E 's/Total: +([0-9]+), Errors: +([0-9]+), Failed: +([0-9]+)/\1 \3 \2/' |
  awk '{t+=$1; f+=$2; e+=$3} END {print t+0, f+0, e+0}')
bad=$((failed + errors))
[ "$rc" -ne 0 ] && [ "$bad" -eq 0 ] && bad=1
echo "$((total - failed)) passed, $bad failed"
[ "$bad" -eq 0 ] && [ "$total" -gt 0 ]
