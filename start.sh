#!/bin/sh
# Starts one program in its data folder: ./start.sh BriteVan | mdbFieldAdd | dataconv [DATA_DIR]
set -e
top=$(cd "$(dirname "$0")" && pwd)
data=${2:-$top/run}
case "$1" in
  BriteVan) exe=003_BriteVan/src/bin/Debug/net48/BriteVan.exe ;;
  mdbFieldAdd) exe=002_mdbFieldAdd/src/bin/Debug/net48/mdbFieldAdd.exe ;;
  dataconv) exe=001_dataconv/src/bin/Debug/net48/dataconv.exe ;;
  *) echo "usage: $0 BriteVan|mdbFieldAdd|dataconv [DATA_DIR]" >&2; exit 2 ;;
esac
"$top/datafolder.sh" "$data"
cd "$data"
export LANG=ja_JP.UTF-8
# Mono names a process after its runtime binary, so the program runs in a copy of the runtime named
# after it: then, as on Windows, Process.GetProcessesByName finds a running instance of it.
runner="$data/.runtime/$1"
if [ ! -x "$runner" ]; then
  mkdir -p "$data/.runtime"
  cp "$(readlink -f "$(command -v mono)")" "$runner"
fi
if [ -z "$DISPLAY" ]; then
  exec xvfb-run -a "$runner" "$top/$exe"
fi
exec "$runner" "$top/$exe"
