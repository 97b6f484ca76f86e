#!/usr/bin/env bash
# Builds if needed and starts the program as installed: the output folder as the current folder,
# the registry value an installer leaves (written only when absent), and the download site's
# stand-in on 127.0.0.1, which MasechtaDownloaderProxy.txt points the downloads at.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
dotnet build -v q -nologo "$here/src/MasechtaDownloader.vbproj" >/dev/null
dotnet build -v q -nologo "$here/stubs/site/DownloadSite.vbproj" >/dev/null
export MONO_IOMAP=all MONO_REGISTRY_PATH="${MONO_REGISTRY_PATH:-$HOME/.mono/registry}"
key="$MONO_REGISTRY_PATH/LocalMachine/software/bramelor/masechta"
if [ ! -f "$key/values.xml" ]; then
  mkdir -p "$key"
  echo '<values><value name="Directory" type="string">TEMP</value></values>' > "$key/values.xml"
fi
port="${SITE_PORT:-8642}"
mono "$here/stubs/site/bin/Debug/net48/DownloadSite.exe" "$port" "$here/stubs/site/www" &
site=$!
trap 'kill $site 2>/dev/null' EXIT
cd "$here/src/bin/Debug/net48"
echo "Proxy = http://127.0.0.1:$port/" > MasechtaDownloaderProxy.txt
mono MasechtaDownloader.exe
