#!/usr/bin/env bash
# Starts CSCUpdater as a user would, against the stand-ins in stubs/: builds the launcher and the
# launched-program stand-in, serves stubs/UpdateServer on 127.0.0.1, lays the launcher into run/
# (downloads land beside it), points its ServerAddress at the stub server and runs it under Mono.
set -e
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then exec xvfb-run -a -s "-screen 0 1024x768x24" bash "$0" "$@"; fi
PORT=${PORT:-8765}
dotnet build stubs/LaunchedProgram -v q -nologo
dotnet build src -v q -nologo
mkdir -p run
cp -r src/bin/Debug/net48/. run/
sed -i "s#<value>updates.example/Cobra</value>#<value>127.0.0.1:$PORT</value>#" run/CSCUpdater.exe.config
python3 -m http.server "$PORT" --bind 127.0.0.1 --directory stubs/UpdateServer > run/server.log 2>&1 &
server=$!
trap 'kill $server' EXIT
sleep 1
cd run && MONO_IOMAP=all mono CSCUpdater.exe
