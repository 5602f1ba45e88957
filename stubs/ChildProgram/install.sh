#!/bin/sh
# Places the ChildProgram stand-in (built to out/exe/ChildProgram.exe) in the install layout under each name
# (in the letter case the code writes it) that the code starts and the tree does not build; a program of that
# name that the tree builds keeps its place. Also places the names that per-panel product rows give (the .exe
# names in db/*.sql) and the programs other parts start by name from PATH.
# Run after the build: sh stubs/ChildProgram/install.sh
ROOT=$(cd "$(dirname "$0")/../.." && pwd)
OUT="$ROOT/out"
STUB="$OUT/exe/ChildProgram.exe"
[ -f "$STUB" ] || { echo "install.sh: build stubs/ChildProgram first" >&2; exit 1; }

place() { # place FOLDER NAME...
  dir="$OUT/$1"; shift
  mkdir -p "$dir"
  for name in "$@"; do
    if [ -e "$dir/$name" ] && ! grep -qa ChildProgram "$dir/$name"; then continue; fi
    cp "$STUB" "$dir/$name" && chmod +x "$dir/$name"
  done
}

# The exe folder ([Programs] exepath): 012 frmMDI.GUIStationEvents/.EventLogViewer/.ToolbarSetupClosing, frmPassword, GLOBAL_Renamed.Startup,
# frmMDI.ToolbarButtons, Subscribers, Frmcustomer.PanelModify/.ControlsAndLogs/.ViewSwitch, frmTemplates.ImportExport, FrmCustomerSL; 016 FrmCustomer.ActionButtons; 007 and
# 012 ODBC20; 004 msinfo32; from PATH: 025 regsvr32/regtlib, 001 explorer. INI entries [EventViewer]
# exepath/LogViewerExe/ComServerExe, [SchedulerUI] AppFilePath, [Viewer] exepath, [PanelSupported]
# FBII16BitApp/NORVIBEX16BitApp name some of these programs.
place exe modemsetup.exe ExportPanelUsage.exe CompassDiagnostics.exe FUtility.exe KillCompassApps.exe \
  convert.exe View.exe Schedule.exe SCHEDULE.exe CLIENT.exe Client_16.exe comm_16.exe comsrvr.exe \
  HoldDB.exe CommServer.exe EventViewer.exe LogViewer.exe SchedulerUI.exe AppLauncher.exe PanelEeEditor.exe \
  F200.exe ODBC20.exe msinfo32.exe regsvr32.exe regtlib.exe explorer.exe
# <InstalledPath>\Dll32: 012 frmMDI.UserCodeExport.
place Dll32 SMSBroadcast.exe EvdarioJobReader.exe
# Per-panel programs and schedulers named in the product rows.
names=$(cat "$ROOT"/db/*.sql 2>/dev/null | grep -oiE "'[A-Za-z0-9_~.-]+\.exe'" | tr -d "'" | sort -u)
[ -n "$names" ] && place exe $names
