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
bash db/start.sh --reset
# The build and the tests share one X server, so every process they start has its DISPLAY;
# test projects run one after another on the shared database. -noreset: by default the server
# resets when its last client leaves, and a test process that connects during that reset gets
# "Could not open display".
xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" bash -c '
dotnet build Suite.sln || exit 1
rc=0
for p in tests/*/*.*proj; do
  dotnet test "$p" --no-build || rc=1
done
exit $rc'
