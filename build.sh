#!/usr/bin/env bash
# Builds every part and runs every test under Mono (net48). Ends with one line: "N passed, N failed".
# Projects in STRICT_TESTS and STRICT_BUILD must build (and pass); parts in APART do not compile yet: their error count is
# printed and the run goes on.
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
STRICT_TESTS=(
  001_DeepEx2/tests/DeepEx2.Tests.csproj
  004_ValriLixProjections/tests/ValriLix.Projections.Tests.csproj
  002_FEMengine/tests/FEMengine.Tests.vbproj
  libs.Tests/Libs.Tests.csproj
  003_DEEPEX2014/tests/App.Tests.vbproj
)
STRICT_BUILD=(stubs/*/*.csproj dxSectionTriangulator/*.csproj YieldPointLink/*.csproj)
APART=()
VBDIAG=../shared/vbdiag/vbdiag
status=0; passed=0; failed=0
for p in "${STRICT_BUILD[@]}"; do
  echo "== build: $p"
  dotnet build "$p" -nologo -v q -clp:ErrorsOnly || { status=1; failed=$((failed + 1)); }
done
for p in "${APART[@]+"${APART[@]}"}"; do
  echo "== not yet in the strict build: $p"
  # vbdiag skips compiling, so the projects that it references are built first
  dotnet msbuild "$p" -restore -t:ResolveProjectReferences -nologo -v q >/dev/null 2>&1 || echo "(a referenced project failed to build)"
  BuildProjectReferences=false "$VBDIAG" "$p" 2>/dev/null | tail -n 1
done
for t in "${STRICT_TESTS[@]}"; do
  echo "== build and test: $t"
  log=$(mktemp)
  # Mono's test host now and then crashes on its first start; a run with no summary, or one stopped
  # because a test hung for ten minutes (the log names it), is tried once more
  for attempt in 1 2; do
    xvfb-run -a dotnet test "$t" -nologo --blame-hang-timeout 10m --blame-hang-dump-type none 2>&1 | tee "$log"
    rc=${PIPESTATUS[0]}
    line=$(grep -E '^(Passed|Failed)!' "$log" | tail -n 1)
    grep -q 'Test Run Aborted' "$log" && line=""
    [ -n "$line" ] && break
  done
  p=$(sed -nE 's/.*Passed: *([0-9]+).*/\1/p' <<<"$line"); f=$(sed -nE 's/.*Failed: *([0-9]+).*/\1/p' <<<"$line")
  passed=$((passed + ${p:-0})); failed=$((failed + ${f:-0}))
  if [ "$rc" -ne 0 ] || [ -z "$line" ]; then status=1; [ -z "$line" ] && failed=$((failed + 1)); fi
  rm -f "$log"
done
echo "$passed passed, $failed failed"
exit $status
