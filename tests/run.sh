#!/usr/bin/env bash
# Builds every part, the stand-ins and the tests, then runs all the tests under Mono, the
# window's under Xvfb. The xunit console runner is set beside the tests, with their configuration
# as its own, since the library reads the settings of the program that runs it.
set -e
cd "$(dirname "$0")/.."
dotnet build clqbui.slnx
out=tests/bin/Debug/net48
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
cp "$packages"/xunit.runner.console/2.9.3/tools/net472/* $out/
cp $out/clqbui.Tests.dll.config $out/xunit.console.exe.config
export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1280x800x24" mono $out/xunit.console.exe $out/clqbui.Tests.dll -noshadow -appdomains denied
