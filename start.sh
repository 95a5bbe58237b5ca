#!/bin/sh
# Starts BookME under Mono from its build folder, as its users start it: the program's folder
# holds App/AppInfo (its cfg and log) and Data (its documents folder, with the templates).
# The update check reaches the update server's stand-in (stubs/updateserver.py) through http_proxy.
dir=$(cd "$(dirname "$0")" && pwd)
bin=$dir/src/bin/Debug/net48
[ -f /inetcomm.dll ] || touch /inetcomm.dll 2>/dev/null
python3 "$dir/stubs/updateserver.py" 8123 "$dir/stubs/version.txt" & server=$!
trap 'kill $server' EXIT
cd "$bin" && HOME="$bin/Data" MONO_IOMAP=all http_proxy=http://127.0.0.1:8123 mono BookME.exe "$@"
