#!/usr/bin/env bash
# Builds BingImages and the stand-in archive server, serves stubs/ImageArchiveServer/sample on
# 127.0.0.1, points BingImages.exe.config at it and starts the program under Xvfb.
# The server ends when the program exits. PORT chooses the port (8090).
set -e
cd "$(dirname "$0")"
port=${PORT:-8090}
dotnet build src/App.vbproj -nologo -v q
dotnet build stubs/ImageArchiveServer/ImageArchiveServer.vbproj -nologo -v q
mono stubs/ImageArchiveServer/bin/Debug/net48/ImageArchiveServer.exe "http://127.0.0.1:$port/" stubs/ImageArchiveServer/sample &
trap "kill $!" EXIT
sed -i "s|<value>.*</value>|<value>http://127.0.0.1:$port</value>|" src/bin/Debug/net48/BingImages.exe.config
xvfb-run -a mono src/bin/Debug/net48/BingImages.exe
