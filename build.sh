#!/bin/bash
# Builds every part in Suite.sln and runs all tests under Mono (WinForms under Xvfb).
# Installs the Debian packages it needs where they are missing.
set -e
cd "$(dirname "$0")"
need=""
for p in mono-complete xvfb xauth postgresql postgresql-15-orafce gcc make libssl-dev; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y $need
fi
export MONO_IOMAP=all
# Build nodes that stay alive would run the tests later without the X server's DISPLAY.
export MSBUILDDISABLENODEREUSE=1
bash db/start.sh --reset
dotnet build Suite.sln
# One test project after another on the shared database, each with its own X server.
rc=0
for p in tests/*/*.*proj; do
  xvfb-run -a dotnet test "$p" --no-build || rc=1
done
exit $rc
