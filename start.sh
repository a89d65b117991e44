#!/usr/bin/env bash
# Builds and starts EasyiRecovery under Mono with the stand-ins of stubs/ (see README.md): the download
# server in the background, stubs/cmd.exe first on PATH. With arguments, runs that command there instead.
set -e
cd "$(dirname "$0")"
dotnet build src -v q -nologo
dotnet build stubs/server -v q -nologo
port=${DOWNLOAD_PORT:-8931}
(cd stubs/files && exec mono ../server/bin/Debug/net48/DownloadServer.exe "$port") &
trap "kill $!" EXIT
[ $# -gt 0 ] || set -- mono src/bin/Debug/net48/EasyIRecovery.exe
# SIGTERM ignored here is inherited by cmd.exe: Mono's CloseMainWindow sends it at once, often before the
# shell has started, where Windows' cmd.exe, which has no window, would go on.
(trap '' TERM; PATH="$PWD/stubs:$PATH" http_proxy="http://127.0.0.1:$port" MONO_IOMAP=all exec "$@")
