#!/usr/bin/env bash
# Starts the setup program with the stand-ins that it needs: the back-office web service stand-in
# on localhost:8731, working on copies of its data file and of the sample company file in
# ~/clqbui (made once, so that the repo stays clean). Under $DISPLAY, or under Xvfb where there is none.
set -e
cd "$(dirname "$0")"
[ -f 001_clqbui/src/bin/Debug/net48/clqbui.exe ] || dotnet build clqbui.slnx
work="$HOME/clqbui"
mkdir -p "$work"
cp -n stubs/AccountingService/data.xml stubs/sample.qbw "$work/"
export MONO_IOMAP=all
mono stubs/AccountingService/bin/Debug/net48/AccountingService.exe "$work/data.xml" &
trap "kill $!" EXIT
sleep 1
if [ -n "$DISPLAY" ]; then
  mono 001_clqbui/src/bin/Debug/net48/clqbui.exe
else
  xvfb-run -a -s "-screen 0 1280x800x24" mono 001_clqbui/src/bin/Debug/net48/clqbui.exe
fi
