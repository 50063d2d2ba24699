#!/usr/bin/env bash
# Installs what is missing (Debian packages), builds the client, its stand-ins and its tests, and
# runs all tests under Xvfb with a window manager, the documents folder in a temporary one.
set -euo pipefail
cd "$(dirname "$0")"

packages=(mono-complete xvfb xauth openbox gcc)
if ! dpkg -s "${packages[@]}" >/dev/null 2>&1; then
  sudo=$([ "$(id -u)" = 0 ] || echo sudo)
  $sudo apt-get update
  DEBIAN_FRONTEND=noninteractive $sudo apt-get install -y "${packages[@]}"
fi

gcc -shared -fPIC -Wall -o stubs/user32/libuser32.DLL.so stubs/user32/user32.c
dotnet build tests
dotnet build stubs/StationServer

export MONO_IOMAP=all LD_LIBRARY_PATH="$PWD/stubs/user32${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
export DOTNET_CLI_HOME="${DOTNET_CLI_HOME:-$HOME}" NUGET_PACKAGES="${NUGET_PACKAGES:-$HOME/.nuget/packages}"
documents=$(mktemp -d)
trap 'rm -rf "$documents"' EXIT
HOME="$documents" xvfb-run -a -s "-screen 0 1024x768x24" \
  sh -c 'openbox & wm=$!; sleep 1; dotnet test tests --no-build; rc=$?; kill $wm; exit $rc'
