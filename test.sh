#!/bin/bash
# Builds PriviZo.sln and runs every test (C# and Visual Basic) under Mono.
# Ends with one line: "N passed, N failed"; exits non-zero when a build or a test fails.
cd "$(dirname "$0")"
dotnet build PriviZo.sln -nologo -v q -clp:ErrorsOnly || { echo "0 passed, 0 failed (build failed)"; exit 1; }

packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
case "$(uname -m)" in aarch64|arm64) rid=linux-arm64 ;; *) rid=linux-x64 ;; esac
native="$packages/sqlitepclraw.lib.e_sqlite3/2.1.11/runtimes/$rid/native"
[ -d "$native" ] && export LD_LIBRARY_PATH="$native${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export MONO_IOMAP=all

results=$(mktemp -d)
# Mono's registry (HKEY_LOCAL_MACHINE included) is kept in a scratch folder, so no test needs root.
export MONO_REGISTRY_PATH="$results/registry"
mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/PriviZo.Tests/bin/Debug/PriviZo.Tests.dll \
    tests/PriviZo.VBTests/bin/Debug/PriviZo.VBTests.dll \
    -noshadow -xml "$results/results.xml"
status=$?

sum() { grep -o "<assembly [^>]*" "$results/results.xml" 2>/dev/null | grep -o " $1=\"[0-9]*\"" | tr -dc '0-9\n' | awk '{ n += $1 } END { print n + 0 }'; }
passed=$(sum passed); failed=$(( $(sum failed) + $(sum errors) ))
rm -rf "$results"
echo "${passed:-0} passed, ${failed} failed"
[ "$status" -eq 0 ] && [ "$failed" -eq 0 ]
