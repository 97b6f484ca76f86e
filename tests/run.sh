#!/usr/bin/env bash
# Builds and runs the tests under Mono and Xvfb, with a registry of their own that holds what the
# installer leaves. Extra arguments go to the xunit console runner (e.g. -class MasechtaDownloader.FormTests).
set -eu
here=$(cd "$(dirname "$0")" && pwd)
dotnet build -v q -nologo "$here/MasechtaDownloader.Tests.vbproj"
export MONO_IOMAP=all MONO_REGISTRY_PATH
MONO_REGISTRY_PATH=$(mktemp -d)
mkdir -p "$MONO_REGISTRY_PATH/LocalMachine/software/bramelor/masechta"
echo '<values><value name="Directory" type="string">TEMP</value></values>' > "$MONO_REGISTRY_PATH/LocalMachine/software/bramelor/masechta/values.xml"
runner=$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472" -name xunit.console.exe)
out=$(mktemp)
set +e
xvfb-run -a mono "$runner" "$here/bin/Debug/net48/MasechtaDownloader.Tests.dll" -parallel none -noshadow "$@" | tee "$out"
rc=${PIPESTATUS[0]}
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$out" |
  while read -r total errors failed skipped; do
    echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
  done
exit "$rc"
