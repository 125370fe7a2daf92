#!/usr/bin/env bash
# テスト：スタンドインＤＢ起動 → ビルド → Xvfb 上の Mono でテストを１件ずつ実行し、「N passed, N failed」を出す
set -u
cd "$(dirname "$0")/.."
bash stubs/db-start.sh || exit 1
dotnet build tests/SK5003.Tests.vbproj -nologo -v q || exit 1
export MONO_IOMAP=all
out=$(xvfb-run -a mono tests/bin/Debug/net48/SK5003.Tests.exe -noColor 2>&1)
echo "$out"
sum=$(echo "$out" | grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+, Not Run: [0-9]+' | tail -1)
[ -n "$sum" ] || { echo "0 passed, 1 failed"; exit 1; }
read -r total errors failed skipped notrun <<<"$(echo "$sum" | grep -oE '[0-9]+' | tr '\n' ' ')"
echo "$((total - errors - failed - skipped - notrun)) passed, $((errors + failed)) failed"
[ "$total" -gt 0 ] && [ $((errors + failed)) -eq 0 ]
