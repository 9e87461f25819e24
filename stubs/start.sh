#!/usr/bin/env bash
# Starts DraraLia against the server stand-in: builds both, starts the server on 127.0.0.1:$PORT
# (default 8765), points the setting maindomain at it, puts the stand-in URL opener (stubs/bin)
# first on PATH and runs the program under Mono (under xvfb-run when there is no display).
set -euo pipefail
cd "$(dirname "$0")/.."
port=${PORT:-8765}
dotnet build stubs/Server/Server.vbproj -nologo -v q
dotnet build src/DraraLia.vbproj -nologo -v q
mono stubs/Server/bin/Debug/net48/Server.exe "$port" &
server=$!
trap 'kill $server' EXIT
config=src/bin/Debug/net48/DraraLia.exe.config
sed -i "/name=\"maindomain\"/,/<\/value>/s#<value>.*</value>#<value>http://127.0.0.1:$port</value>#" "$config"
export PATH="$PWD/stubs/bin:$PATH" MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono src/bin/Debug/net48/DraraLia.exe
else
  xvfb-run -a mono src/bin/Debug/net48/DraraLia.exe
fi
