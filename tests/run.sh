#!/bin/bash
# Builds everything, starts the FTP and HTTP servers the tests need on 127.0.0.1, runs the tests
# under Xvfb with the stand-ins on PATH, and stops the servers.
set -eu
top=$(cd "$(dirname "$0")/.." && pwd)
cd "$top"
dotnet build TORRATIA.slnx -v q -nologo
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
work=$(mktemp -d)
mkdir -p "$work/home" "$work/ftp" "$work/http"
export TORRATIA_FTP_ROOT=$work/ftp TORRATIA_FTP_PORT=2121 TORRATIA_HTTP_ROOT=$work/http TORRATIA_HTTP_URL=http://127.0.0.1:8123/
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -w -d "$work/ftp" -u torratia -P secret >"$work/ftp.log" 2>&1 &
ftp=$!
(cd "$work/http" && exec python3 -m http.server 8123 --bind 127.0.0.1 >"$work/http.log" 2>&1) &
http=$!
trap 'kill $ftp $http 2>/dev/null; rm -rf "$work"' EXIT
sleep 2
export HOME=$work/home MONO_IOMAP=all PATH=$top/stubs/path:$PATH COMSPEC=$top/stubs/cmd/bin/Debug/net48/cmd.exe
set +e
# A window manager, so that a shown window is activated as on a desktop.
xvfb-run -a -s "-screen 0 1024x768x24" sh -c 'openbox & sleep 1; mono "$0" tests/bin/Debug/net48/TORRATIA.Tests.dll -parallel none -noshadow' "$runner" | tee "$work/out.txt"
code=${PIPESTATUS[0]}
grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*' "$work/out.txt" | awk -F'[:,] *' '{print $2-$4-$6 " passed, " $4+$6 " failed"}'
exit $code
