#!/bin/sh
# Builds the three programs and their tests, then runs the tests under Mono and Xvfb, once in the
# programs' Japanese culture and once in the invariant one.
set -e
top=$(cd "$(dirname "$0")" && pwd)
cd "$top"
dotnet build BriteVan.slnx
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
cd tests/bin/Debug/net48
for lang in ja_JP.UTF-8 C.UTF-8; do
  LANG=$lang xvfb-run -a mono "$runner" Tests.exe -noshadow -noappdomain
done
