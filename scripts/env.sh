#!/bin/bash
# Sets up what the program and the tests need on this machine: MariaDB (the SQL Server / Access stand-in)
# from the checkout's own data folder, the ODBC DSNs, the registry values and INI files, the printer and the install layout.
# Source it: `. scripts/env.sh`. Safe to run again; `COMPASS_DB_RESET=1 . scripts/env.sh` reloads the databases from db/.
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
export COMPASS_ROOT="$ROOT"
DATA="$ROOT/.data"
SOCK="$DATA/mysqld.sock"
export MONO_IOMAP=all
export FONTCONFIG_FILE="$ROOT/scripts/fonts.conf"   # the designers' Windows font families, mapped to Debian's
export ODBCSYSINI="$DATA/odbc"
export ODBCINI="$ODBCSYSINI/odbc.ini"
mkdir -p "$DATA" "$ODBCSYSINI"

# MariaDB on 127.0.0.1 only, square-bracket names, case-insensitive table names.
if ! mariadb-admin --socket="$SOCK" -uroot ping >/dev/null 2>&1; then
  if [ ! -d "$DATA/mysql/mysql" ]; then
    mariadb-install-db --no-defaults --datadir="$DATA/mysql" --user=root --auth-root-authentication-method=normal >"$DATA/install-db.log" 2>&1
  fi
  mariadbd --no-defaults --datadir="$DATA/mysql" --socket="$SOCK" --bind-address=127.0.0.1 --port=3306 \
    --user=root --sql-mode=MSSQL --lower-case-table-names=1 --log-error="$DATA/mysqld.err" \
    --pid-file="$DATA/mysqld.pid" --skip-log-bin >/dev/null 2>&1 &
  for i in $(seq 1 60); do mariadb-admin --socket="$SOCK" -uroot ping >/dev/null 2>&1 && break; sleep 0.5; done
fi
export COMPASS_SQL="mariadb --socket=$SOCK -uroot"

# ODBC driver and DSNs: each DSN name that the code uses points at a MariaDB database, through the SQL Server
# stand-in on port 1433 (below). The main database is named dbo, SQL Server's schema: the code's SQL names its tables
# dbo.X and its columns dbo.Subscriber.X.
# The SQL Server driver names that 008 ODBCUtil.ReadConnectionString builds DRIVER= strings with point at it too; such
# a string names no port, and the client library's default port is MYSQL_TCP_PORT.
export MYSQL_TCP_PORT=1433
for drv in "MariaDB" "SQL Server" "ODBC Driver 11 for SQL Server" "ODBC Driver 13 for SQL Server"; do
  printf '[%s]\nDriver=%s\nThreading=0\n\n' "$drv" "$(ls /usr/lib/*/odbc/libmaodbc.so 2>/dev/null | head -1)"
done >"$ODBCSYSINI/odbcinst.ini"
: >"$ODBCINI"
for pair in SQLCompass:dbo Download:dbo Main:dbo History:dbo Fixed2k:fixed2k E20001:e20001; do
  dsn=${pair%%:*}; db=${pair#*:}
  printf '[%s]\nDriver=MariaDB\nSERVER=127.0.0.1\nPORT=1433\nDATABASE=%s\nUSER=sa\nPASSWORD=\nOPTION=67108867\n\n' "$dsn" "$db" >>"$ODBCINI"
done

# Schema and seed (db/*.sql), loaded when the databases are missing or COMPASS_DB_RESET=1 (one loader at a time).
(
  flock 9
  if [ "${COMPASS_DB_RESET:-0}" = 1 ] || [ ! -f "$DATA/db.loaded" ] || ! $COMPASS_SQL -e "USE dbo" 2>/dev/null; then
    rm -f "$DATA/db.loaded"
    $COMPASS_SQL -e "DROP DATABASE IF EXISTS compass; DROP DATABASE IF EXISTS fixed2k; DROP DATABASE IF EXISTS e20001;
      DROP DATABASE IF EXISTS dbo; DROP DATABASE IF EXISTS download2; DROP DATABASE IF EXISTS master; DROP VIEW IF EXISTS sys.objects;
      DROP USER IF EXISTS ''@'localhost'; DROP USER IF EXISTS ''@'$(hostname)';
      CREATE USER IF NOT EXISTS 'sa'@'127.0.0.1' IDENTIFIED BY ''; CREATE USER IF NOT EXISTS 'sa'@'localhost' IDENTIFIED BY '';
      GRANT ALL ON *.* TO 'sa'@'127.0.0.1' WITH GRANT OPTION; GRANT ALL ON *.* TO 'sa'@'localhost' WITH GRANT OPTION;
      CREATE DATABASE fixed2k; CREATE DATABASE e20001; CREATE DATABASE dbo; CREATE DATABASE download2; CREATE DATABASE master"
    ok=1
    # download2: a second download database, the same schema and seed (Customers > Switch Database, in BRARANIX).
    for f in fixed2k compass e20001 master compass_views fixed2k_seed compass_seed download2:compass download2:compass_views download2:compass_seed; do
      db=${f%%_*}; [ $db = compass ] && db=dbo
      case $f in *:*) db=${f%%:*}; f=${f#*:};; esac
      case $f in *_*) cat "$ROOT/db/$f.sql";; *) cat "$ROOT/db/routines.sql" "$ROOT/db/$f.sql";; esac |
        $COMPASS_SQL $db || { ok=0; echo "env.sh: db/$f.sql failed" >&2; }
    done
    [ $ok = 1 ] && touch "$DATA/db.loaded"
  fi
) 9>"$DATA/db.lock"

# The SQL Server stand-in (stubs/TSqlProxy, once built) on 127.0.0.1:1433 in front of MariaDB; log in
# .data/TSqlProxy.log. It reads the databases' catalogue when it starts, so it is started again after they were
# reloaded or it was rebuilt.
PROXY="$ROOT/out/exe/TSqlProxy.exe"
if [ -f "$PROXY" ]; then
  pid=$(cat "$DATA/tsqlproxy.pid" 2>/dev/null)
  if [ -n "$pid" ] && grep -qs TSqlProxy "/proc/$pid/cmdline" &&
     { [ "$DATA/db.loaded" -nt "$DATA/tsqlproxy.pid" ] || [ "$PROXY" -nt "$DATA/tsqlproxy.pid" ]; }; then
    kill "$pid"; while kill -0 "$pid" 2>/dev/null; do sleep 0.2; done
  fi
  if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
    setsid mono "$PROXY" >>"$DATA/TSqlProxy.log" 2>&1 </dev/null &
    echo $! >"$DATA/tsqlproxy.pid"
    for i in $(seq 1 60); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.25; done
  fi
fi

# Install layout: out/exe is the exe folder (the build output); Storage, LanguageFiles (from 028's build), bitmaps,
# help, ... sit beside it. Files under install/ are copied there when missing or older than install/ (@INSTALL@ in
# text files becomes the install folder).
INST="$ROOT/out"
export COMPASS_INSTALL="$INST"
mkdir -p "$INST"/{exe,Storage,LanguageFiles,bitmaps,help,Database,cache,Log,Dll32,Windows,Compass20/Database,Compass20/Log,Compass20/BackUp}
(cd "$ROOT/install" && find . -type f) | while IFS= read -r f; do
  src="$ROOT/install/$f"; dst="$INST/$f"
  if [ ! -f "$dst" ] || [ "$src" -nt "$dst" ]; then
    case "$f" in *.ini|*.txt|*.xml) sed "s|@INSTALL@|$INST|g" "$src" >"$dst";; *) cp "$src" "$dst";; esac
  fi
done
# Upper-case folder names that paths in the code use (IOMAP folds backslashes, not case): ..\DLL, <InstalledPath>\EXE, \DLL32.
for l in EXE:exe DLL:exe DLL32:Dll32; do [ -e "$INST/${l%%:*}" ] || ln -s "${l#*:}" "$INST/${l%%:*}"; done
export windir="$INST/Windows"
case ":$PATH:" in *":$INST/exe:"*) ;; *) export PATH="$INST/exe:$PATH";; esac
export CHILD_PROGRAM_LOG="$DATA/ChildProgram.log"

# The printer: CUPS (a system service, reached through /run/cups/cups.sock) with cups-pdf's queue PDF as the default
# printer, on A4 (Mono gives A4 to every PrinterSettings of a process but the first, whatever the printer's paper);
# printed pages land as PDF files in .data/printout. cups-pdf writes them as the user who printed (root here,
# as the program and the tests run; a folder under /root is fine for it) and only to a folder that user may write, so
# the folder is made here by the same user. Its Out setting is machine-wide: the checkout that sourced env.sh last
# gets the pages.
export PRINTOUT="$DATA/printout"
mkdir -p "$PRINTOUT"
if command -v cupsd >/dev/null && [ -f /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd ]; then
  lpstat -r 2>/dev/null | grep -q 'scheduler is running' || { cupsd; sleep 1; }
  lpstat -v PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
  lpstat -d 2>/dev/null | grep -q ': PDF$' || lpadmin -d PDF
  grep -q '^\*DefaultPageSize: A4' /etc/cups/ppd/PDF.ppd 2>/dev/null || lpadmin -p PDF -o PageSize=A4
  grep -qx "Out $PRINTOUT" /etc/cups/cups-pdf.conf || sed -i "s|^#\?Out .*|Out $PRINTOUT|" /etc/cups/cups-pdf.conf
fi

# Registry (HKLM) values the code reads: Mono keeps them as files under $MONO_REGISTRY_PATH (one folder per key,
# lower-cased path, values.xml). Value names are case-sensitive there, so both spellings the code uses are written.
export MONO_REGISTRY_PATH="$DATA/registry"
regkey() { # regkey 'KEY\PATH' name value [name value ...]
  local dir="$MONO_REGISTRY_PATH/LocalMachine/$(printf '%s' "$1" | tr '\\' '/' | tr 'A-Z' 'a-z')"; shift
  mkdir -p "$dir"
  { echo "<values>"
    while [ $# -ge 2 ]; do printf '<value name="%s"\ntype="string">%s</value>\n' "$1" "$2"; shift 2; done
    echo "</values>"; } >"$dir/values.xml"
}
CN_MAIN="DSN=SQLCompass;UID=sa;PWD=;"
CN_FIXED="DSN=Fixed2k;UID=sa;PWD=;"
regkey 'SOFTWARE\Honeywell\Installation_Compass' Path "$INST/" InstallationType Server
regkey 'SOFTWARE\Honeywell\COMPASS' Hybrid 0
regkey 'SOFTWARE\Honeywell\COMPASS\Shell' DBProvider 1 DownloadMDBPath "$INST/Database/" FixedMDBPath "$INST/exe/" \
  FIxedMDBPath "$INST/exe/" LogoutOption 1 ImportSourcePath "$INST/Storage/" BitmapPath "$INST/bitmaps/"
for k in COMPASS COMPASSBackup; do
  regkey "SOFTWARE\\Honeywell\\$k\\ConnectionString" FixedOS "$CN_FIXED" PanelSuppOS "$CN_FIXED" DownloadOS "$CN_MAIN" \
    DOWNLOADOS "$CN_MAIN" HistoryOS "$CN_MAIN" HISTORYOS "$CN_MAIN" E20001OS "$CN_MAIN"
  regkey "SOFTWARE\\Honeywell\\$k\\Log" LogPath "$INST/Log"
  regkey "SOFTWARE\\Honeywell\\$k\\Traces" ShowWindow 0
done
regkey 'SOFTWARE\Honeywell\COMPASS\ConnectionStringForScript' FixedOS "$CN_FIXED" DownloadOS "$CN_MAIN"
regkey 'SOFTWARE\Honeywell\COMPASS\Internationalization' LanguageID 9
for pair in SQLCompass:dbo Download:dbo Main:dbo History:dbo Fixed2k:fixed2k E20001:e20001; do
  regkey "SOFTWARE\\ODBC\\ODBC.INI\\${pair%%:*}" Server 127.0.0.1 Database "${pair#*:}"
done
regkey 'SOFTWARE\Microsoft\Shared Tools\MSINFO' PATH "$INST/exe/msinfo32.exe"
regkey 'HARDWARE\DESCRIPTION\System\CentralProcessor\0' Identifier "Intel64 Family 6 Model 85 Stepping 7"
regkey 'SYSTEM\CurrentControlSet\Control\Session Manager\Environment' PROCESSOR_ARCHITECTURE AMD64

# odbc.txt (the encrypted ODBC connection string that 008 ODBCUtil reads from <Path>Compass20\Database; with the
# database, as the login's data source choice writes it), written through the built ODBCUtil/EncryptDecrypt when it is
# missing; needs the build and Mono's csharp.
ODBC_TXT="$INST/Compass20/Database/odbc.txt"
if [ ! -s "$ODBC_TXT" ] && [ -f "$INST/exe/EncryptDecrypt.dll" ] && command -v csharp >/dev/null; then
  if [ -f "$INST/exe/ODBCUtil.dll" ]; then
    code="new ODBCUtil.ODBCUtil().WriteConnection(\"$INST/Compass20/Database\", \"${CN_MAIN}DATABASE=dbo\");"
    refs="-r:$INST/exe/ODBCUtil.dll -r:$INST/exe/EncryptDecrypt.dll"
  else
    code="System.IO.File.WriteAllText(\"$ODBC_TXT\", EncryptDecrypt.EncryptDecryptEngine.Encrypt(\"${CN_MAIN}DATABASE=dbo\", true));"
    refs="-r:$INST/exe/EncryptDecrypt.dll"
  fi
  (cd "$INST/exe" && csharp $refs -e "$code" >"$DATA/odbctxt.log" 2>&1) || echo "env.sh: writing odbc.txt failed, see $DATA/odbctxt.log" >&2
fi

# Child-program stand-ins under the names the code starts (stubs/ChildProgram/install.sh), after the build.
if [ -f "$INST/exe/ChildProgram.exe" ] && { [ ! -f "$DATA/childprogram.done" ] ||
   [ -n "$(find "$INST/exe/ChildProgram.exe" "$ROOT"/db/*.sql -newer "$DATA/childprogram.done" 2>/dev/null)" ]; }; then
  sh "$ROOT/stubs/ChildProgram/install.sh" && touch "$DATA/childprogram.done"
fi
