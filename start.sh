#!/usr/bin/env bash
# Builds miriVo and the stand-ins of stubs/ into out/, starts the server stand-in on 127.0.0.1:$PORT
# (8080 unless set; arguments go to it: a question and choices open a vote), points the program's
# config at it and starts the program (under Xvfb where there is no display).
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080}
bash stubs/build.sh
dotnet build -v q src -o out/app
sed -i "s#<value>http[^<]*</value>#<value>http://127.0.0.1:$PORT/</value>#" out/app/miriVo.exe.config
mono out/server/server.exe "$PORT" "$@" &
trap 'kill $!' EXIT
[ -n "$DISPLAY" ] || run="xvfb-run -a"
LD_LIBRARY_PATH="$PWD/out" $run mono out/app/miriVo.exe
