#!/bin/sh
# Lays out the folder the three programs run in (default ./run). Under Mono a '\' is part of a file
# name, so each file the code names, such as C:\BriteVan\BriteVan.mdb, is one file of that literal
# name here; the other spellings the code uses link to it. Databases are built from their shipped
# schemas where missing. Build first (dotnet build): the data folder links to the built programs.
set -e
top=$(cd "$(dirname "$0")" && pwd)
data=${1:-$top/run}
bin=Debug/net48
mkdir -p "$data"
cd "$data"

# database files from their schemas (sqlite3), settings files from their shipped copies
build_db() { [ -e "$1" ] || sqlite3 "$1" < "$2"; }
build_db 'C:\BriteVan\EchoBackUpData\BriteVan.mdb' "$top/003_BriteVan/data/BriteVan.sql"
build_db 'C:\BriteVan\EchoBackUpData\csv.mdb' "$top/003_BriteVan/data/csv.sql"
build_db 'C:\BriteVan\wareki.mdb' "$top/003_BriteVan/data/wareki.sql"
build_db 'c:\jalribex2004\jalribex2004.mdb' "$top/stubs/jalribex2004/jalribex2004.sql"
[ -e 'C:\BriteVan\EchoBackUpData\BriteVan.ini' ] || cp "$top/003_BriteVan/data/BriteVan.ini" 'C:\BriteVan\EchoBackUpData\BriteVan.ini'
[ -e 'C:\JALRIBEX2004\jalribex2004.ini' ] || cp "$top/stubs/jalribex2004/jalribex2004.ini" 'C:\JALRIBEX2004\jalribex2004.ini'

# the other spellings of one file (Windows does not tell case apart)
ln -sfn 'C:\BriteVan\BriteVan.mdb' 'c:\britevan\britevan.mdb'
ln -sfn 'C:\BriteVan\BriteVan.mdb' 'c:\BriteVan\BriteVan.mdb'
ln -sfn 'C:\BriteVan\csv.mdb' 'c:\BriteVan\csv.mdb'

# the converter that mdbFieldAdd starts with Shell("C:\BriteVan\dataconv.exe"): Mono looks for an
# executable file of that literal name, then runs C:/BriteVan/dataconv.exe under this folder
chmod +x "$top/001_dataconv/src/bin/$bin/dataconv.exe"
ln -sfn "$top/001_dataconv/src/bin/$bin/dataconv.exe" 'C:\BriteVan\dataconv.exe'
mkdir -p C:
ln -sfn "$top/001_dataconv/src/bin/$bin" C:/BriteVan

# UNLHA32.DLL, which frmSave copies into the system folder, as the installer put it
cp -f "$top/003_BriteVan/src/bin/$bin/libunlha32.so" 'C:\BriteVan\UNLHA32.DLL'

# blank report files to pick in the print dialogs (the report renderer is not rebuilt), in the
# folder the menu's dialog opens (ReportsPath); frmPrintFile's spelling links to it
mkdir -p 'C:\BriteVan\Reports'
for r in 回向名簿縦 回向簿5 受付台帳縦 申込確認連絡書 回向簿; do
  [ -e "C:\\BriteVan\\Reports/$r.rpt" ] || : > "C:\\BriteVan\\Reports/$r.rpt"
done
ln -sfn 'C:\BriteVan\Reports' 'c:\BriteVan\reports\'

# the registry key HKLM\SOFTWARE\BriteVan that the installer makes, with the client label Seshu
# (Mono keeps the registry in files)
key=/etc/mono/registry/LocalMachine/software/britevan
mkdir -p $key
[ -e $key/values.xml ] || printf '<values>\n<value name="Seshu"\ntype="string">施主</value>\n</values>\n' > $key/values.xml
