#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, then runs the tests under Mono and Xvfb with the
# server stand-in on 127.0.0.1:8765, all inside a network namespace of their own (a test takes its
# loopback down to cut the network).
set -euo pipefail
cd "$(dirname "$0")/.."
if [ "${1:-}" != "--inside" ]; then
  dotnet build stubs/Server/Server.vbproj -nologo -v q
  dotnet build tests/DraraLia.Tests/DraraLia.Tests.vbproj -nologo -v q
  exec unshare -n bash "$0" --inside "$@"
fi
ip link set lo up
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
# The program's settings, log, downloads and opened addresses go into a home of their own.
HOME=$(mktemp -d)
export HOME PATH="$PWD/stubs/bin:$PATH" MONO_IOMAP=all DRARALIA_OPENED="$HOME/opened" DRARALIA_MAINDOMAIN=http://127.0.0.1:8765
mono stubs/Server/bin/Debug/net48/Server.exe 8765 &
server=$!
trap 'kill $server' EXIT
for i in $(seq 50); do curl -s -o /dev/null http://127.0.0.1:8765/alerter && break; sleep 0.2; done
set +e
# openbox manages the windows, so that they can be maximized, minimized and activated.
xvfb-run -a bash -c 'openbox & sleep 1; exec mono "$0" "$@"' "$runner" tests/DraraLia.Tests/bin/Debug/net48/DraraLia.Tests.dll -noappdomain -parallel none -verbose "${@:2}" | tee "$HOME/tests.log"
rc=${PIPESTATUS[0]}
set -e
summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*' "$HOME/tests.log" | tail -1)
read -r total errors failed <<<"$(echo "$summary" | tr -dc '0-9 ' | xargs)"
echo "$((total - errors - failed)) passed, $((errors + failed)) failed"
exit $rc
