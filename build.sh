#!/usr/bin/env bash
# Builds every part and runs every test; ends with the line "N passed, N failed".
# Usage: ./build.sh            (from the repository's root; needs dotnet, mono and xvfb-run)
set -uo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe

# Projects in build order. A project marked "optional" may fail to compile without failing the run
# (the README names it and why); every other one must build.
projects=(
  "stubs/TalronoAPI/TalronoAPI.vbproj"
  "002_LorriDex/src/LorriDex.vbproj"
  "004_DraneTo/src/DraneTo.vbproj"
  "003_ConsoleApplication2/src/ConsoleApplication2.csproj"
  "stubs/rf21xAPILib/rf21xAPILib.csproj"
  "005_rf21xapicsharp/src/rf21xapicsharp.csproj"
  "005_rf21xapicsharp/example/example.csproj"
  "001_UI/src/UI.vbproj"
  "stubs/Host/Host.vbproj"
)
tests=(
  "tests/ConsoleApplication2.Tests/ConsoleApplication2.Tests.csproj"
  "tests/DraneTo.Tests/DraneTo.Tests.vbproj"
  "tests/Rf21x.Tests/Rf21x.Tests.csproj"
  "tests/UI.Tests/UI.Tests.vbproj"
)

status=0
declare -A built
build() {
  local proj=$1 flag=${2:-}
  [ -f "$proj" ] || { echo "build: $proj is not here yet"; return 1; }
  if dotnet build "$proj" -nologo -v:q -clp:ErrorsOnly > build.log.tmp 2>&1; then
    echo "build: $proj ok"; built[$proj]=1
  else
    if [ "$flag" = optional ]; then
      echo "build: $proj does not compile yet (optional, see README)"
      if [ "$proj" = "001_UI/src/UI.vbproj" ]; then
        n=$(../shared/tools/all-errors "$proj" 2>&1 >/dev/null | grep -Eo '^[0-9]+ errors' || echo "unknown")
        echo "build: 001_UI compile errors (all-errors): $n"
      fi
    else
      grep -E "error" build.log.tmp | sort -u | head -40
      echo "build: $proj FAILED"; status=1
    fi
  fi
  rm -f build.log.tmp
}
for p in "${projects[@]}"; do build $p; done
for t in "${tests[@]}"; do build $t; done

passed=0; failed=0
real_home=$HOME
for t in "${tests[@]}"; do
  set -- $t
  [ -n "${built[$1]:-}" ] || continue
  name=$(basename "${1%.*}")
  dll=$(dirname "$1")/bin/Debug/$name.dll
  # The add-in loads once a PowerPoint process: each UI test class runs in a process of its own.
  runs=("")
  [ "$name" = UI.Tests ] && runs=($(grep -ho '^Public Class [A-Za-z]*Tests' tests/UI.Tests/*.vb | cut -d' ' -f3))
  for run in "${runs[@]}"; do
    # A home of its own: what the add-in and Mono keep there (logs, settings, the file dialog's last folder)
    # comes from this run alone.
    export HOME=$(mktemp -d)
    out=$(timeout 300 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -noshadow ${run:+-class UI.Tests.$run} 2>&1)
    # Mono's WinForms now and then dies natively before the runner prints its summary: that run is made once more.
    if ! echo "$out" | grep -q "Total: "; then
      echo "test: $name $run ended without a summary; run again"
      out=$(timeout 300 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" "$dll" -noshadow ${run:+-class UI.Tests.$run} 2>&1)
    fi
    echo "$out" | grep -E "\[FAIL\]|Assert|Exception|Total:" | head -60
    line=$(echo "$out" | grep -Eo "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+" | tail -n1)
    if [ -z "$line" ]; then echo "test: $name $run did not run"; status=1; failed=$((failed+1)); continue; fi
    read -r total errors fails skipped <<<"$(echo "$line" | grep -Eo '[0-9]+' | tr '\n' ' ')"
    passed=$((passed + total - fails - skipped)); failed=$((failed + fails + errors))
  done
done
export HOME=$real_home
[ "$failed" -eq 0 ] || status=1
echo "$passed passed, $failed failed"
exit $status
