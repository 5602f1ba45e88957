' Handles a group of main-window menu actions and the helper programs they start: choosing export
' file paths, syncing and swapping a set of executables against backup copies, opening an external
' event log viewer, and launching export and diagnostics tools. Install paths come from an INI
' helper object, either the shared m_objSysUtil field created on demand or a fresh local one.
' mnuViewLog_Click maps a menu item to a log type, ShowEventLogExWindow adds account, user and
' mode, and ShowEventlogApp builds a command line, starts the viewer and pumps window messages
' until it exits. Customer menu items simply forward to Frmcustomer. Each method handles its own
' errors with On Error labels, showing them in a message box or writing them to the trace log.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Shows the save dialog with an export title and filter and returns the chosen path; on Cancel
    ''' it returns Nothing, because FileExportPath is never assigned.
    ''' </summary>
    Private Function GetFilePath() As String
        Dim FileExportPath As String
        On Error GoTo ErrorHandler
        Dim UserAction As DialogResult
        Dim FileName As String
        Dim sFilter As String
        cmnSaveSave.Title = I18N(62, "Select File to Export..")
        sFilter = I18N(63, "Excel Documents(*.Xls)|*.Xls")
        cmnSaveSave.Filter = sFilter

        ' From here any error jumps straight to Cancelled and exits without a message; only
        ' failures while setting the title and filter reach ErrorHandler, which shows the text and
        ' then exits the same way.
        On Error GoTo Cancelled
        UserAction = cmnSaveSave.ShowDialog()
        If UserAction = System.Windows.Forms.DialogResult.Cancel Then
            Return FileExportPath
        Else
            ' Any result other than Cancel, including OK, returns the dialog's file name.
            GetFilePath = cmnSaveSave.FileName
        End If

Cancelled:
        Exit Function
ErrorHandler:
        MsgBox(Err.Description)
        GoTo Cancelled

    End Function

    ''' <summary>
    ''' First refreshes the backup of Download.exe from the exe folder. Then, for 6100.exe,
    ''' Wdl_Comm.exe and Client.exe, it compares the exe-folder file with the copy in a named
    ''' subfolder of Backup. Where size or timestamp differ, it saves the current file to Backup and
    ''' puts the subfolder copy into the exe folder.
    ''' </summary>
    Private Function CheckExesForChanges()
        On Error GoTo PROC_ERROR

        ' The shared INI helper is created once and reused by later calls; if it still cannot be
        ' had, nothing is checked.
        If (m_objSysUtil Is Nothing) Then
            m_objSysUtil = New SystemUtilityDNET.clsIniFile()
            If (m_objSysUtil Is Nothing) Then
                Exit Function
            End If
        End If

        Dim strExePath As String
        Dim strTempPath As String
        Dim Comm_Path As String
        Dim Client_Path As String
        Dim Download_Path As String

        Dim BackupPath As String
        Dim strExeSourceExeFilename As String
        Dim strExeSourceWdl_CommFilename As String
        Dim strExeSourceClientFilename As String

        Dim strBackupClientFilename As String
        Dim Comm_Filename_16 As String
        Dim Client_Filename_16 As String
        Dim BackupComm_Filename_16 As String
        Dim BackupClient_Filename_16 As String
        Dim Download_Filename_16 As String
        Dim strBackupDownloadFilename As String
        Dim BackupWdl_CommFilename As String
        Dim BackupClientFilename As String
        Dim strSourceDownloadFilename As String

        ' exepath holds the executables in use and InstalledPath the install root whose Backup
        ' folder keeps the copies; the literals are defaults for an absent key.
        strExePath = m_objSysUtil.ini_get("Programs", "exepath", "c:\compass\exe")
        Download_Path = m_objSysUtil.ini_get("InstallationInfo", "InstalledPath", "c:\compass")

        Dim strSourceDllPath As String
        Dim strCompass16DllPath As String
        Dim strBackupDllPath As String
        Dim strBackupWdl_CommFilename As String
        Dim strBackupExeFilename As String
        Dim strSourceWdl_CommFilename As String
        Dim strSourceExeFilename As String

        ' Example: InstalledPath c:\x gives the Backup folder c:\x\Backup and the reference
        ' subfolder beneath it.
        BackupPath = CStr(Download_Path + "\" & "Backup")
        strCompass16DllPath = CStr(Download_Path + "\Backup\" + "Compass 2.0")

        BackupComm_Filename_16 = CStr(strCompass16DllPath + "\" + "6100.exe")
        BackupWdl_CommFilename = CStr(strCompass16DllPath + "\" + "Wdl_Comm.exe")
        BackupClientFilename = CStr(strCompass16DllPath + "\" + "Client.exe")

        ' Despite Backup in their names, these three paths point into the exe folder and name the
        ' files in current use.
        strBackupExeFilename = CStr(strExePath + "\" + "6100.exe")
        strBackupWdl_CommFilename = CStr(strExePath + "\" + "Wdl_Comm.exe")
        strbackupClientFilename = CStr(strExePath + "\" + "Client.exe")

        strSourceDownloadFilename = CStr(strExePath & "\" & "Download.exe")

        strBackupDownloadFilename = CStr(BackupPath & "\" + "Download.exe")

        ' Here the exe-folder Download.exe is the source and the Backup copy is replaced whenever
        ' length or modification time differ, for example 1,024 against 1,040 bytes.
        If ((FileLen(strSourceDownloadFilename) <> FileLen(strBackupDownloadFilename)) Or (FileDateTime(strSourceDownloadFilename) <> FileDateTime(strBackupDownloadFilename))) Then
            'if the backup file exists, get rid of it.
            If My.Computer.FileSystem.FileExists(strBackupDownloadFilename) = True Then
                My.Computer.FileSystem.DeleteFile(strBackupDownloadFilename)
            End If
            FileCopy(strSourceDownloadFilename, strBackupDownloadFilename)
        End If

        ' The current 6100.exe is copied to Backup first and only then overwritten by the
        ' reference copy, so the old file stays recoverable.
        If ((FileLen(strBackupExeFilename) <> FileLen(BackupComm_Filename_16)) Or (FileDateTime(strBackupExeFilename) <> FileDateTime(BackupComm_Filename_16))) Then  '6100.exe
            FileCopy(strBackupExeFilename, (BackupPath + "\" + "6100.exe"))
            FileCopy(BackupComm_Filename_16, (strExePath + "\" + "6100.exe"))
        End If
        ' Wdl_Comm.exe is replaced by renaming rather than overwriting: after saving it to Backup,
        ' control goes to the rename step, while an unchanged file skips straight to the
        ' Client.exe check.
        If ((FileLen(strBackupWdl_CommFilename) <> FileLen(BackupWdl_CommFilename)) Or (FileDateTime(strBackupWdl_CommFilename) <> FileDateTime(BackupWdl_CommFilename))) Then  'wdl_comm.exe
            FileCopy(strBackupWdl_CommFilename, (BackupPath + "\" + "Wdl_Comm.exe"))
            GoTo rename_comm_bin_files
        End If
        GoTo client_bin_file
rename_comm_bin_files:
100:
        ' The number label 100 lets the error handler retry this Rename; the current Wdl_Comm.exe
        ' becomes Comm_16.exe and the reference copy takes its name, then execution falls through
        ' to the Client.exe check.
        Rename(strBackupWdl_CommFilename, (strExePath + "\" + "Comm_16.exe"))
        FileCopy(BackupWdl_CommFilename, (strExePath + "\" + "Wdl_Comm.exe"))

client_bin_file:
        ' Same pattern as Wdl_Comm.exe, with the current Client.exe kept as Client_16.exe; when
        ' the files match, the function ends here.
        If ((FileLen(strBackupClientFilename) <> FileLen(BackupClientFilename)) Or (FileDateTime(strBackupClientFilename) <> FileDateTime(BackupClientFilename))) Then  'Client.exe
            FileCopy(strBackupClientFilename, (BackupPath + "\" + "Client.exe"))
            GoTo rename_client_bin_file
        End If

        Exit Function
rename_client_bin_file:
200:
        ' Label 200 plays the same part for the handler as label 100 above.
        Rename(strBackupClientFilename, (strExePath + "\" + "Client_16.exe"))
        FileCopy(BackupClientFilename, (strExePath + "\" + "Client.exe"))

        Exit Function

PROC_ERROR:

        ' Missing-file errors drop to Resume Next below; any unlisted error is shown and stops all
        ' remaining checks.
        Select Case Err.Number
            Case 52, 55, 53  'file not found
            Case 58
                ' Erl gives the last numbered label passed, so when a rename fails with error 58
                ' the handler deletes the Comm_16.exe or Client_16.exe left by an earlier run and
                ' resumes at that label to run the rename again; error 58 elsewhere ends at Resume
                ' Next.
                If Erl() = 100 Then
                    My.Computer.FileSystem.DeleteFile(strExePath + "\" + "Comm_16.exe")
                    Resume 100
                ElseIf Erl() = 200 Then
                    My.Computer.FileSystem.DeleteFile(strExePath + "\" + "Client_16.exe")
                    Resume 200
                End If
            Case Else
                MsgBox(Err.Description, MsgBoxStyle.Critical, GLOBAL_Renamed.DOWNLOAD_CAPTION)
                Exit Function
        End Select
        ' Missing files (52, 53, 55) are ignored and execution goes on after the failing
        ' statement, so one missing file does not stop the remaining checks.
        Resume Next
        MsgBox(Err.Description, MsgBoxStyle.Critical, GLOBAL_Renamed.DOWNLOAD_CAPTION)
    End Function

    ''' <summary>
    ''' Each customer menu command forwards to the matching call on Frmcustomer, which does the
    ''' work.
    ''' </summary>
    Public Sub mnuCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCopy.Click
        Frmcustomer.CallCopy()
    End Sub

    Public Sub mnuDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDefault.Click
        Frmcustomer.CallDefault()
    End Sub

    Public Sub mnuDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDelete.Click
        Frmcustomer.calldelete()
    End Sub

    Public Sub mnuDetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDetail.Click
        Frmcustomer.CallDetail()
    End Sub

    ''' <summary>
    ''' The old Export Account item reuses the Tools export handler, passing that menu item as
    ''' sender and a new empty EventArgs.
    ''' </summary>
    Public Sub mnuExportAccount_old_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExportAccount.Click

        mnuToolsExportAccount_Click(mnuToolsExportAccount, New System.EventArgs())


    End Sub

    Public Sub mnuModify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuModify.Click
        Frmcustomer.CallModify()
    End Sub

    Public Sub mnuSchedule_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSchedule.Click
        Frmcustomer.CallSchedule()
    End Sub

    ''' <summary>
    ''' One handler serves all eight log menu items; the item is told apart by the last character of
    ''' its control name.
    ''' </summary>
    Public Sub mnuViewLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewlog_0.Click, mnuViewlog_1.Click, mnuViewlog_2.Click, mnuViewlog_3.Click, mnuViewlog_4.Click, mnuViewlog_5.Click, mnuViewlog_6.Click, mnuViewlog_7.Click
        Dim Index As String = CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Name
        Dim logType As Integer
        Dim Ret As Short
        ' Make A local copy of the index
        Ret = CShort(Mid(Index, Index.Length, 1))

        'Set The LogType per the menu item selected
        On Error GoTo mnuLogs_Click_err
        ' Example: mnuViewlog_3 gives digit 3, which maps to log type 1, the communication log.
        ' Only digits 0 to 7 are mapped; any other leaves logType at 0, which ShowEventLogExWindow
        ' rejects.
        Select Case Ret
            Case 0 'Audit log
                logType = 5
                Exit Select
            Case 1 'Error log
                logType = 2
                Exit Select
            Case 2 'Operator log
                logType = 3
                Exit Select
            Case 3 'Communication log
                logType = 1
                Exit Select
            Case 4 'Connection log
                logType = 6
                Exit Select
            Case 5 'Active Alarm log
                logType = 7
                Exit Select
            Case 6 'Event log
                logType = 8
                Exit Select
            Case 7 'Enviromental log
                logType = 9
                Exit Select
        End Select

        ' The form's window handle is passed so the launcher can keep dispatching this window's
        ' messages while it waits.
        ShowEventLogExWindow(logType, Me.Handle.ToInt32)
        'UPGRADE_NOTE: Label mnuLogs_Click_exit was upgraded to mnuLogs_Click_exit_Renamed. Click for more: 'ms-help://MS.VSCC.v20/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
mnuLogs_Click_exit_Renamed:


        Exit Sub
' Errors are reported through DisplayErrorMsg and the handler returns via the exit label, so the
' click never raises.
mnuLogs_Click_err:
        Call DisplayErrorMsg(Err.Number, "Error in menu selection", "PopupMenu.mnuViewlogs_Click")
        Resume mnuLogs_Click_exit_Renamed

    End Sub

    ''' <summary>
    ''' Fills in the selected account, signed-on user, revision and SQL mode and hands them to
    ''' ShowEventlogApp, returning its result; a log type of 0 or a window handle of 0 or less
    ''' returns False without launching anything.
    ''' </summary>
    Public Function ShowEventLogExWindow(ByRef lLogType As Integer, ByRef hwnd As Integer) As Short
        Dim strCaption As String
        Dim strRevision As String
        Dim lEventLogMode As Integer
        Dim lCallerWaitsTillExit As Integer
        Dim lAccountID As Integer
        Dim lUserID As Integer
        Dim lRet As Short

        On Error GoTo L_ERROR

        lRet = False
        If lLogType = 0 Or hwnd <= 0 Then
            ShowEventLogExWindow = False
            Exit Function
        End If
        strCaption = ""
        strRevision = "0.0" 'Version We want shipped
        ' The account is read at call time, so the viewer opens for whichever customer account is
        ' selected when the menu is used.
        lAccountID = Frmcustomer.SelectedAccountId
        lUserID = GLOBAL_Renamed.gSignonId
        lEventLogMode = 1 'by default 1 SQL
        lCallerWaitsTillExit = 1 'Event Log View Waits
        ' Arguments are positional: the empty strCaption fills the strXMLData slot, so in SQL mode
        ' nothing follows the log type in the command, and the literal string fills strCaption.
        lRet = ShowEventlogApp(lLogType, lAccountID, lUserID, strRevision, lEventLogMode, strCaption, hwnd, "Compass 2.0")

linsertContinue:
        ' On an error lRet keeps its False value, so the caller gets False after the message.
        ShowEventLogExWindow = lRet
        Exit Function
L_ERROR:
        Call DisplayErrorMsg(Err.Number, "Error in Showing Event log window", "Norvibex.clsProtocol.ShowEventLogExWindow")
        Resume linsertContinue

    End Function

    ''' <summary>
    ''' Builds a viewer command line for the log type, starts the viewer with Shell, opens a handle
    ''' to its process and blocks until that process ends while still dispatching window messages.
    ''' Returns True only when the wait loop finishes; every failure path goes to ExitNow with
    ''' False.
    ''' </summary>
    Public Function ShowEventlogApp(ByRef lLogType As Integer, ByRef lAccountID As Integer, ByRef lUserId As Integer, ByRef strRevision As String, ByRef lEventLogMode As Integer, ByRef strXMLData As String, ByRef hwnd As Integer, ByRef strCaption As String) As Short
        On Error GoTo L_ERROR

        Dim lEventProcHand As Integer
        Dim bDoLoop As Boolean
        Dim lResult As Integer
        Dim dwProcessId As Double
        Dim uMsg As msg
        Dim nfileLen As Integer
        Dim nFilenum As Integer
        Dim lCount As Integer
        Dim strFileName As String
        Dim strCommand As String
        Dim objSysUtil As SystemUtilityDNET.clsIniFile
        Dim lRet As Short
        Dim strExePath As String
        Dim ReturnCode As Integer
        Dim strFilepath As String
        Dim sOutput() As String
        Dim vData() As Object
        Dim nHandles() As Integer

        lRet = False ' Initialize the return code as false

        If hwnd < 0 Then 'Invalid Window handle
            GoTo ExitNow
        End If

        'Get the exe path from the ini file
        objSysUtil = New SystemUtilityDNET.clsIniFile()
        If (objSysUtil Is Nothing) Then
            GoTo ExitNow
        End If

        ' Types 1 to 5 use the exepath program with switch-style arguments; types 6 to 9 use the
        ' LogViewerExe program with positional arguments. Any other type leaves strCommand empty
        ' and fails below; the menu handler here never sends 4.
        Select Case lLogType
            Case 1, 2, 3, 4, 5 ' error,comm audit,operator log
                ' The value must be the full program path, since the command text is appended
                ' directly to it.
                strExePath = objSysUtil.ini_get("EventViewer", "exepath", "C:\Compass\Exe")
                If strExePath = "" Then
                    GoTo ExitNow
                End If

                If lEventLogMode = 1 Then 'SQL Server mode
                    ' Example: account 42, user 7, type 2 gives " /invoker=2 /accountid=42
                    ' /userid=7 /logtype=2", with strXMLData appended unchanged.
                    strCommand = " /invoker=2 /accountid=" + CStr(lAccountID) _
                    + " /userid=" + CStr(lUserId) _
                    + " /logtype=" + CStr(lLogType) + strXMLData
                ElseIf lEventLogMode = 2 Then 'file log mode
                    ' File mode needs data to write; an empty string exits with False before any
                    ' file is touched.
                    If strXMLData = "" Then
                        GoTo ExitNow
                    End If
                    nfileLen = Len(strXMLData)
                    If nfileLen <= 0 Then
                        GoTo ExitNow
                    End If

                    strFilepath = objSysUtil.ini_get("EventViewer", "LogFilePath", "C:\Compass\Exe\FileLog.log")
                    If strFilepath = "" Then
                        GoTo ExitNow
                    End If

                    'write the xml data to the file
                    lCount = 0
                    ' FileOpen in Output mode replaces any existing file, so it holds only this
                    ' call's data plus the line ending PrintLine adds.
                    nFilenum = FreeFile()
                    FileOpen(nFilenum, strFilepath, OpenMode.Output)
                    strFileName = ""
                    PrintLine(nFilenum, strXMLData & strFileName)
                    ReDim nHandles(0)
                    nHandles(0) = nFilenum
                    ' The file is closed before the viewer starts, so the viewer can open it from
                    ' the path given in /XmlDataFileNamePath.
                    FileClose(nHandles)

                    strCommand = " /invoker=3 /accountid=" + CStr(lAccountID) _
                                + " /userid=" + CStr(lUserId) _
                                + " /RevisionNum=" + strRevision _
                                + " /logtype=" + CStr(lLogType) _
                                + " /XmlDataFileNamePath=" + strFilepath
                Else ' invalid log in mode
                    GoTo ExitNow
                End If

            Case 6 ' connection log
                strExePath = objSysUtil.ini_get("EventViewer", "LogViewerExe", "C:\Compass\Exe")
                If strExePath = "" Then
                    GoTo ExitNow
                End If
                ' Example: account 42 and sign-on name " OPER " give " 42 1 OPER"; the middle
                ' number picks the view, 1 connection, 2 active alarms, 3 general events and 4
                ' environmental.
                strCommand = " " + CStr(lAccountID) + " 1 " + Trim(GLOBAL_Renamed.gSignonName)
            Case 7 ' active alarm summary
                strExePath = objSysUtil.ini_get("EventViewer", "LogViewerExe", "C:\Compass\Exe")
                If strExePath = "" Then
                    GoTo ExitNow
                End If
                strCommand = " " + CStr(lAccountID) + " 2 " + Trim(GLOBAL_Renamed.gSignonName)
            Case 8 ' general event
                strExePath = objSysUtil.ini_get("EventViewer", "LogViewerExe", "C:\Compass\Exe")
                If strExePath = "" Then
                    GoTo ExitNow
                End If
                strCommand = " " + CStr(lAccountID) + " 3 " + Trim(GLOBAL_Renamed.gSignonName)

            Case 9 'Enviromental log
                strExePath = objSysUtil.ini_get("EventViewer", "LogViewerExe", "C:\Compass\Exe")
                If strExePath = "" Then
                    GoTo ExitNow
                End If
                strCommand = " " + CStr(lAccountID) + " 4 " + Trim(GLOBAL_Renamed.gSignonName)
        End Select

        If strCommand = "" Then
            GoTo ExitNow
        End If

        'Spawn the application
        dwProcessId = Shell(strExePath + strCommand, Microsoft.VisualBasic.AppWinStyle.NormalFocus)

        ' Shell returns the new process id, or 0 when it gives none; this and a failed OpenProcess
        ' show the same message and return False.
        If dwProcessId = 0 Then
            ' failure
            MsgBox(I18N(QS_SENDMESSAGE, "Unable to show Eventlog Viewer !!!"), MsgBoxStyle.Critical, GLOBAL_Renamed.DOWNLOAD_CAPTION)
            GoTo ExitNow
        End If

        ' The process handle is needed only to wait on the viewer and is closed at ExitNow.
        lEventProcHand = OpenProcess(2031616&, 0&, CInt(dwProcessId))

        If lEventProcHand = 0 Then
            ' failure to obtain the handle
            MsgBox(I18N(QS_SENDMESSAGE, "Unable to show Eventlog Viewer !!!"), MsgBoxStyle.Critical, GLOBAL_Renamed.DOWNLOAD_CAPTION)
            GoTo ExitNow
        End If

        bDoLoop = True
        ' MsgWaitForMultipleObjects wakes either when the process handle is signalled, result 0,
        ' which ends the wait, or when input arrives, which is then drained, so the form still
        ' repaints while blocked.
        Do While (bDoLoop)
            'We Spin here processing messsage until the child exes.
            lResult = MsgWaitForMultipleObjects(1, lEventProcHand, 0, INFINITE, QS_ALLINPUT)
            Select Case lResult
                Case 0 'The handle is signalled.
                    bDoLoop = False
                    Exit Do
                Case Else
                    'Get the messages for Our Window
                    Do While PeekMessage(uMsg, hwnd, 0, 0, 1)
                        If (uMsg.message = WM_PAINT) Or (uMsg.message = WM_TIMER) Or (uMsg.message = WM_SYSKEYDOWN) Or (uMsg.message = 280) Or (uMsg.message = WM_QUIT) Then
                            lResult = DispatchMessage(uMsg)
                        End If
                    Loop
                    'Get any other messages
                    Do While PeekMessage(uMsg, 0, 0, 0, 1)
                        lResult = DispatchMessage(uMsg)
                    Loop
            End Select
        Loop
        ' Reached only after the viewer process has exited.
        lRet = True
ExitNow:
        ' Cleanup runs on every path, including errors, so a handle opened before a failure is
        ' still closed.
        If (lEventProcHand <> 0) Then
            Call ChildApp.CloseHandle(lEventProcHand)
        End If

        If (dwProcessId <> 0) Then
            dwProcessId = 0
        End If

        If (objSysUtil IsNot Nothing) Then
            objSysUtil = Nothing
        End If

        ShowEventlogApp = lRet
        Exit Function
L_ERROR:
        ' After showing the error, control joins the normal cleanup so the handle is closed and
        ' False is returned.
        Call DisplayErrorMsg(Err().Number, Err().Description, "UIChilds.UIChildsCommon.ShowEventlogApp")
        GoTo ExitNow
    End Function

    Public Sub mnuTemplate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTemplate.Click
        Frmcustomer.CallTemplate()
    End Sub

    ''' <summary>
    ''' Starts the panel-usage export tool from the configured exe folder, passing the current
    ''' operator name trimmed and upper-cased, e.g. "/FromShellUI=1 /operator=ADMIN".
    ''' </summary>
    Private Sub LaunchExportPanelUsage()
        Dim strExe As String
        Dim strOperatorId As String
        Dim objSysUtil As SystemUtilityDNET.clsIniFile

        ' Any error jumps to the empty handler label and the sub just returns; the success path
        ' also falls through that label.
        On Error GoTo ErrorHandler 'Panel Usage
        strOperatorId = ""
        objSysUtil = New SystemUtilityDNET.clsIniFile()
        'First Param is section name, second is keyName, Third is default
        strExe = objSysUtil.ini_get("Programs", "exepath", "c:\compass\exe")
        strExe = strExe & "\ExportPanelUsage.exe"
        strOperatorId = strOperatorId & "/FromShellUI=1 /operator=" & Trim(UCase(GLOBAL_Renamed.gObjCurrentOperator.Name))

        ' Program path and arguments are joined with a space into the single string passed to
        ' StartChildAppSynchronous.
        strExe = strExe & " " & strOperatorId
        ' launch the report
        StartChildAppSynchronous(strExe, 6, False)
        If (objSysUtil Is Nothing = False) Then
            objSysUtil = Nothing
        End If
ErrorHandler:

    End Sub

    ''' <summary>
    ''' Starts the diagnostics tool from the configured exe folder, writing a trace entry at each
    ''' step; failures go only to the trace log, not to the user.
    ''' </summary>
    Private Sub launchBugReporter()
        Dim exe_String As String
        Dim objSysUtil As SystemUtilityDNET.clsIniFile
        Dim lHandle As Integer
		
        On Error GoTo PROC_ERROR
        LogTraceInfo(0, "Download32.exe->frmMDI->launchBUGREPORTER", "Function ENTRY")

        objSysUtil = New SystemUtilityDNET.clsIniFile()

        LogTraceInfo(0, "Download32.exe->frmMDI->launchBUGREPORTER", "b4 call toobjSysUtility.ini_get(Programs, exepath")
        exe_String = objSysUtil.ini_get("Programs", "exepath", "C:\Program Files\Honeywell\Compass20\Exe")
        objSysUtil = Nothing

        ' In Visual Basic a string compared with Nothing is compared with the empty string, so an
        ' empty path skips the launch and logs that case.
        If exe_String <> Nothing Then
            LogTraceInfo(0, "Download32.exe->frmMDI->launchBUGREPORTER", "exe_String <>NULL = > " & exe_String)

            exe_String = exe_String & "\" & "CompassDiagnostics.exe"
            LogTraceInfo(0, "Download32.exe->frmMDI->launchBUGREPORTER", "exe_String = " & exe_String)
            LogTraceInfo(0, "Download32.exe->frmMDI->launchBUGREPORTER", "lHandle > 0 b4 calling StartChildAppSynchronous")

            StartChildAppSynchronous(exe_String, 8, False)
        Else
            LogTraceInfo(0, "Download32.exe->frmMDI->launchBUGREPORTER", "exe_String =NULL")
        End If

        LogTraceInfo(0, "Download32.exe->frmMDI->launchBUGREPORTER", "Function EXIT")

        If (objSysUtil Is Nothing = False) Then
            objSysUtil = Nothing
        End If

        Exit Sub
PROC_ERROR:
        LogTraceError(0, "****ERROR***Download32.exe->frmMDI->launchBUGREPORTER", Err.Description, Err.Number)


    End Sub

    ''' <summary>
    ''' Puts Comm_16.exe in place as wdl_comm.exe after keeping the current wdl_comm.exe as
    ''' wdl_comm32.exe, undoing the rename that CheckExesForChanges makes.
    ''' </summary>
    Private Sub renameComm_16_in_Windows7()

        Dim strExePath As String
        Dim SourceFilename As String
        Dim BackupFilename As String
        Dim Comm_Filename_16 As String

        On Error GoTo ERR_HANDLER

        If (m_objSysUtil Is Nothing) Then
            m_objSysUtil = New SystemUtilityDNET.clsIniFile()
            If (m_objSysUtil Is Nothing) Then
                Exit Sub
            End If
        End If

		strExePath = m_objSysUtil.ini_get("Programs", "exepath", "c:\compass\exe")
        
        ' Trim and the comparison with Nothing together skip the work when the configured path is
        ' blank or only spaces.
        If Trim(strExePath) <> Nothing Then
            Comm_Filename_16 = CStr(strExePath & "\" & "Comm_16.exe")
            BackupFilename = CStr(strExePath & "\" & "wdl_comm32.exe")
            SourceFilename = CStr(strExePath & "\" & "wdl_comm.exe")
            ' The copy to wdl_comm32.exe comes before the delete, so the old file exists under the
            ' new name before wdl_comm.exe is removed; a failure at any step is logged and skips
            ' the remaining steps.
            FileCopy(SourceFilename, BackupFilename)
            If My.Computer.FileSystem.FileExists(SourceFilename) = True Then
                My.Computer.FileSystem.DeleteFile(SourceFilename)
            End If
            FileCopy(Comm_Filename_16, SourceFilename) ' make sure you rename the Comm_16.exe to wdl_Comm.exe
        End If

       
        Exit Sub
ERR_HANDLER:
        LogTraceError(0, "", Err.Description, Err.Number)
    End Sub
    ''' <summary>
    ''' Reloads the localizer, selects this program's string module and then reapplies strings to
    ''' the form's controls, in that order so strings load after the module is chosen.
    ''' </summary>
    Private Function LanguageChange()
        Internationalization.InitLocalizer()

        Call SetI8NModule("Shell32", "Shell")
        Call LoadInitStrings(Me, False)
    End Function


    ''' <summary>
    ''' Asks for a target file and exports the given account into it through the support library,
    ''' reporting any nonzero result code as a message.
    ''' </summary>
    Private Sub ExportPiranhaFile(ByVal accountId As Integer, ByVal account_number As String, ByVal mOpenSubscriber As PanelServer.clsSiteDetails)

        Dim ErrNo As Integer

        Dim TempRes As String
        Dim output_file As String
        Dim CurrDir As String
        Dim ErrorCaption As String
        Dim objRSS_SCSeriesSup As RssCompassSupLib.RssSCSeriesSup

        On Error GoTo Err_Handler

        objRSS_SCSeriesSup = New RssCompassSupLib.RssSCSeriesSupClass()

        Call LogTraceInfo(0, "Download32.exe->frmMDI->ExportPiranhaFile", "Function ENTRY")
        CurrDir = CurDir()
        CMDialog1Save.DefaultExt = "MDB"
        CMDialog1Save.Title = I18N(46, "Save Exported Account As")
        CMDialog1Save.Filter = I18N(434, "MDB Account (*.MDB)|*.MDB")
        ' Only the last eight characters form the default file name: account 1234567890 suggests
        ' 34567890.MDB.
        If Len(account_number) > 8 Then
            account_number = Microsoft.VisualBasic.Right(account_number, 8)
        End If
        CMDialog1Open.FileName = account_number & ".MDB"
        CMDialog1Save.FileName = account_number & ".MDB"
        ' Any dialog result other than OK leaves without exporting.
        If CMDialog1Save.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            GoTo Err_Handler_Exit
        End If

        output_file = CMDialog1Save.FileName
        Call LogTraceInfo(0, "Download32.exe->frmMDI.frm->ExportPiranhaFile", "output_file =  " & output_file)

        ' Dir returns an empty string when nothing matches, so a non-empty result means the file
        ' already exists.
        If Dir(output_file) <> "" Then
            'copied from frmAcctDownloadHistoryMenu

            If MsgBox(I18N(48, "Do you want to replace the existing file : ") & vbCrLf & output_file & " ?", MsgBoxStyle.YesNo, "Export Account ") = MsgBoxResult.Yes Then
                ' The existing file is deleted before the export, so the export writes a fresh
                ' file.
                Kill(output_file)
                Call LogTraceInfo(0, "Download32.exe->frmMDI.frm->ExportPiranhaFile", " replace the existing file")
                ErrNo = objRSS_SCSeriesSup.ExportPiranha(accountId, output_file)

                ' A result of 0 means success and shows nothing; each negative code maps to a
                ' localized reason, and codes -5 and -6 share text, -5 adding a suffix.
                If ErrNo <> 0 Then
                    Select Case ErrNo
                        Case -1
                            TempRes = I18N(437, "Operation failed")
                        Case -2
                            TempRes = I18N(438, "Database exception")
                        Case -3
                            TempRes = I18N(439, "Cannot open input file")
                        Case -4
                            TempRes = I18N(440, "No data in input file")
                        Case -5
                            TempRes = I18N(386, "An Account with the same Receiver Group/Account Number combination exists in the Customers Screen!") + " : SCSeries"
                        Case -6
                            TempRes = I18N(386, "An Account with the same Receiver Group/Account Number combination exists in the Customers Screen!")
                        Case -7
                            TempRes = I18N(442, "Error reading the XML file")
                        Case Else
                            TempRes = I18N(443, "Unknown Error")
                    End Select
                    MsgBox(I18N(435, "Error exporting SCSeries account : ") & TempRes, MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)

                End If


            Else
                ' Declining the replace writes nothing and hands control to the Tools export
                ' handler instead.
                mnuToolsExportAccount_Click(mnuToolsExportAccount, New System.EventArgs())
            End If
        Else
            Call LogTraceInfo(0, "Download32.exe->frmMDI.frm->ExportPiranhaFile", " save as new file")
            ErrNo = objRSS_SCSeriesSup.ExportPiranha(accountId, output_file)

            If ErrNo <> 0 Then
                Select Case ErrNo
                    Case -1
                        TempRes = I18N(437, "Operation failed")
                    Case -2
                        TempRes = I18N(438, "Database exception")
                    Case -3
                        TempRes = I18N(439, "Cannot open input file")
                    Case -4
                        TempRes = I18N(440, "No data in input file")
                    Case -5
                        TempRes = I18N(386, "An Account with the same Receiver Group/Account Number combination exists in the Customers Screen!") + " : SCSeries"
                    Case -6
                        TempRes = I18N(386, "An Account with the same Receiver Group/Account Number combination exists in the Customers Screen!")
                    Case -7
                        TempRes = I18N(442, "Error reading the XML file")
                    Case Else
                        TempRes = I18N(443, "Unknown Error")
                End Select
                MsgBox(I18N(435, "Error exporting SCSeries account : ") & TempRes, MsgBoxStyle.Information, GLOBAL_Renamed.DOWNLOAD_CAPTION)
            End If

        End If
        'SCR 4924
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The save dialog can change the working directory, so the drive and folder saved at entry
        ' are restored; Left(CurrDir, 2) gives the drive, e.g. C: from C:\Work.
        ChDrive(Microsoft.VisualBasic.Left(CurrDir, 2))
        ChDir(CurrDir)
        Me.Cursor = System.Windows.Forms.Cursors.Default
Err_Handler_Exit:
        ' This label is reached on cancel, success and error; the support object is released in
        ' every case, but the directory is restored only on the normal path.
        If objRSS_SCSeriesSup Is Nothing = False Then
            objRSS_SCSeriesSup = Nothing
        End If

        Exit Sub
Err_Handler:
        ' Errors are written to the trace log, not shown, and the sub then leaves through the
        ' common exit.
        Call LogTraceError(0, "Download32.exe -> global.bas->setPrinter", Err.Description, Err.Number)

        GoTo Err_Handler_Exit
    End Sub
End Class
