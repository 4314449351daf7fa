#!/usr/bin/env bash
# Builds every project and runs the tests under Mono and Xvfb (the database of db/start.sh must be up).
# Prints "N passed, N failed"; exits non-zero on a failure, a crash, or no test run. Extra arguments
# go to the xunit runner (e.g. -class S05T_ThuChiTien.Tests.ConDataTests).
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build S05T_ThuChiTien.slnx -c Release -nologo -v q || exit 1
export LANG=vi_VN.UTF-8 MONO_IOMAP=all
xml=$(mktemp)
xvfb-run -a -s "-screen 0 1280x1024x24 -nolisten tcp" timeout -k 10 1500 mono --debug \
  "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/S05T_ThuChiTien.Tests/bin/Release/net48/S05T_ThuChiTien.Tests.dll \
  -nologo -noshadow -parallel none -noautoreporters -xml "$xml" "$@"
count() { grep -o "<assembly [^>]*" "$xml" | grep -o " $1=\"[0-9]*\"" | grep -o "[0-9]*"; }
passed=$(count passed); failed=$(count failed); errors=$(count errors)
echo "${passed:-0} passed, $(( ${failed:-0} + ${errors:-0} )) failed"
[ -n "$passed" ] && [ "$passed" -gt 0 ] && [ "${failed:-1}" -eq 0 ] && [ "${errors:-1}" -eq 0 ]
