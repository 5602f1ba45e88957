' Shared helpers for the session server: option lookup from the command line and an ini file, path
' normalization through the kernel32 OpenFile call, registry writes, a recordset template and
' tracing. Routines log entry and exit through LogTraceInfo; on error they log through
' LogTraceError and then re-raise with Err's own values. That works because LogTraceError restores
' the Err object before returning. Both trace routines share the lazily created objTrace.
' get_command_line_option can call parse_path for keys containing "path", and WriteRegistry works
' through the CRegistry instance held in UpgradeSupport.
Imports System.Windows.Forms

Module SessionMain

  Public gSessionManager As clsSessionManager
  Public glngUseCount As Integer

  Public Const REGISTRY_ROOT As String = "HKEY_LOCAL_MACHINE"
  Public Const REGPATH_SHELL As String = "Software\Honeywell\COMPASS\Shell"
  Private Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"

  Public Const DOWNLOAD_PATH_SUBKEY As String = "DownloadMDBPath"
  Public Const FIXED_PATH_SUBKEY As String = "FIxedMDBPath"
  Public Const DBPROVIDER_SUBKEY As String = "DBProvider"
  Public Const LOGOUTOPTION_SUBKEY As String = "LogoutOption"
  Public Const IMPORTSOURCEPATH_SUBKEY As String = "ImportSourcePath"
  Public Const BITMAP_PATH_SUBKEY As String = "BitmapPath"

  Public Const SHELL_TRACE_LOG As Short = 0
  ''' <summary>
  ''' Shared trace object, created on first use by either trace routine and set back to Nothing
  ''' after any trace failure, so the next call builds a new one.
  ''' </summary>
  Public objTrace As TracesLib.Diagnose


  Private Const OF_EXIST As Integer = &H4000
  ''' <summary>
  ''' OpenFile returns -1 on failure; parse_path compares its result against this value.
  ''' </summary>
  Private Const FILE_NOT_FOUND As Short = -1
  Public Declare Function OpenFile Lib "kernel32" (ByVal lpFileName As String, ByRef lpReOpenBuff As OF_STRUCTURE, ByVal wstyle As Short) As Short
  ''' <summary>
  ''' Mirrors the Win32 OFSTRUCT layout with fixed-size char arrays, so marshalling passes the exact
  ''' byte layout; szPathName holds at most 128 characters of the resolved path.
  ''' </summary>
  Public Structure OF_STRUCTURE
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim cBytes() As Char
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim fFixedDisk() As Char
    Dim nErrCode As Short
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Dim reserved() As Char
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128), VBFixedString(128)> Dim szPathName() As Char
  End Structure

  ''' <summary>
  ''' Points the shared CRegistry instance at Key and stores NewOption under the value name SubKey.
  ''' </summary>
  Public Function WriteRegistry(ByVal NewOption As String, ByVal Key As String, ByVal SubKey As String) As Object
    Dim blnResult As Boolean
    LogTraceInfo(0, "SessionServer->SessionMain->WriteRegistry", "Function Entry")
    Dim objRegistry As New SystemUtilityDNET.CRegistry
    UpgradeSupport.SystemUtilityCRegistry_definst.key = Key
    blnResult = UpgradeSupport.SystemUtilityCRegistry_definst.SetValue(SubKey, NewOption)
    UpgradeSupport.SystemUtilityCRegistry_definst = Nothing
    LogTraceInfo(0, "SessionServer->SessionMain->WriteRegistry", "Function Exit")
  End Function
  ''' <summary>
  ''' Returns an empty recordset defining only the UnattendedServerId (small int) and Description
  ''' fields; it is not opened here, so callers must open it before adding rows.
  ''' </summary>
  Public Function make_UnattendedServers_recordset() As ADODB.Recordset
    On Error GoTo PROC_ERR
    Dim rsServers As ADODB.Recordset
    LogTraceInfo(0, "SessionServer->SessionMain->make_UnattendedServers_recordset", "Function Entry")
    rsServers = New ADODB.Recordset
    With rsServers
      .Fields.Append("UnattendedServerId", ADODB.DataTypeEnum.adSmallInt)
      .Fields.Append("Description", ADODB.DataTypeEnum.adBSTR)
    End With
    make_UnattendedServers_recordset = rsServers
    rsServers = Nothing
PROC_EXIT:
    LogTraceInfo(0, "SessionServer->SessionMain->make_UnattendedServers_recordset", "Funcion Exit")
    Exit Function

PROC_ERR:
    LogTraceError(0, "SessionServer->SessionMain->make_UnattendedServers_recordset", Err.Description, Err.Number)
    ' Err.Raise passes the error to the caller, so the Resume lines after it are not reached.
    Select Case Err.Number
      Case Else
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume PROC_EXIT
        Resume
    End Select
  End Function

  Public Sub Main_Renamed()

  End Sub

  ''' <summary>
  ''' Path is ByRef, so the caller's variable receives the normalized path as well as the return
  ''' value.
  ''' </summary>
  Public Function parse_path(ByRef Path As String) As String
    Dim Msg As Object
    Dim OF_INFO As OF_STRUCTURE
    On Error GoTo PROC_ERR

    Dim errcode As Short
    LogTraceInfo(0, "SessionServer->SessionMain->parse_path", "Funcion Entry")
    ' The trailing backslash is removed first, so "c:\db\" is passed to OpenFile as "c:\db".
    If Right(Path, 1) = "\" Then Path = Left(Path, Len(Path) - 1)
    OF_INFO.szPathName = CType("", Char())

    LogTraceInfo(0, "SessionServer->SessionMain->parse_path", "Path_before_parse=" & Path)
    errcode = OpenFile(Path, OF_INFO, 256)
    If errcode = FILE_NOT_FOUND Then
      ' On failure the user sees a critical box, and the input, minus any trailing backslash, is
      ' returned.
      MsgBox(Msg(CStr(2), "File :") & UCase(Path) & Msg(CStr(3), " was not parsed."), MsgBoxStyle.Critical, "get_command_line")
    Else
      ' The fixed 128-char buffer is trimmed of padding, then its last character is dropped.
      Path = Trim(New String(OF_INFO.szPathName))
      Path = Left(Path, Len(Path) - 1)
    End If
    LogTraceInfo(0, "SessionServer->SessionMain->parse_path", "Parsed_path=" & Path)
    parse_path = Path
PROC_EXIT:
    LogTraceInfo(0, "SessionServer->SessionMain->parse_path", "Funcion Exit")
    Exit Function

PROC_ERR:
    LogTraceError(0, "SessionServer->SessionMain->parse_path", Err.Description, Err.Number)
    Select Case Err.Number
      Case Else
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume PROC_EXIT
        Resume
    End Select
  End Function

  ''' <summary>
  ''' Returns the text following "/option=" up to the next space, or default_Renamed if the option
  ''' is absent. Example: CommandLine "/a=1 /mdbpath=c:\db /x", option "mdbpath" becomes "/mdbpath="
  ''' and is found at 6 (length 9). The next space is at 20, so 20-6-9 = 5 characters are taken from
  ''' 15, giving "c:\db".
  ''' </summary>
  Public Function command_Line_Get(ByVal CommandLine As String, ByVal command_option As String, ByVal default_Renamed As Object) As Object
    On Error GoTo PROC_ERR
    LogTraceInfo(0, "SessionServer->SessionMain->command_Line_Get", "Funcion Entry")
    Dim value_end As Short
    Dim option_start As Short
    Dim cmd As Object

    ' Values end at the first space, so an option name containing a space cannot match and raises
    ' error 822.
    If InStr(command_option, " ") Then
      Err.Raise(822)
    End If
    If Right(command_option, 1) <> "=" Then
      ' Any combination of "opt", "opt=", "/opt" and "/opt=" normalizes to "/opt=".
      command_option = command_option & "="
    End If
    If Left(command_option, 1) <> "/" Then
      command_option = "/" & command_option
    End If

    ' Text comparison makes the match case-insensitive, so "/MDBPATH=" on the command line also
    ' matches.
    If InStr(1, CommandLine, command_option, CompareMethod.Text) Then
      option_start = InStr(1, CommandLine, command_option, CompareMethod.Text)
      value_end = InStr(option_start, CommandLine, " ")
      If value_end = 0 Then
        cmd = Mid(CommandLine, option_start + Len(command_option))
      Else
        cmd = Mid(CommandLine, option_start + Len(command_option), value_end - option_start - Len(command_option))
      End If
    Else
      cmd = default_Renamed
    End If
    command_Line_Get = cmd
    LogTraceInfo(0, "SessionServer->SessionMain->command_Line_Get", CStr("CommandOption=" & cmd))
PROC_EXIT:
    LogTraceInfo(0, "SessionServer->SessionMain->command_Line_Get", "Funcion Exit")
    Exit Function

PROC_ERR:
    LogTraceError(0, "SessionServer->SessionMain->command_Line_Get", Err.Description, Err.Number)
    Select Case Err.Number
      Case Else
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume PROC_EXIT
    End Select
  End Function
  ''' <summary>
  ''' Reads Key from the given ini section, falling back to default_Renamed. It may prompt the user
  ''' to update the ini file, and for string results it appends suffix unless the value already ends
  ''' with it.
  ''' </summary>
  Public Function get_command_line_option(ByVal section As String, ByVal Key As String, ByVal default_Renamed As Object, ByVal suffix As String, Optional ByRef Session As clsSession = Nothing) As Object
    Dim Msg As Object
    On Error GoTo PROC_ERR
    Dim Temp As Object
    LogTraceInfo(0, "SessionServer->SessionMain->get_command_Line_option", "Funcion Entry")
    Dim return_value As Object
    Dim command_line_value As Object
    Dim UpdateINI As Short

    Dim ini As New SystemUtilityDNET.clsIniFile
    Dim noINI As Short
    ' A session's noINI flag suppresses the update prompt; with no session it is 0.
    If Not Session Is Nothing Then
      noINI = Session.noINI
    Else
      noINI = 0
    End If
    If InStr(Key, " ") Then get_command_line_option = ""
    ' Key is reduced to the bare name, the reverse of command_Line_Get's normalization.
    If Right(Key, 1) = "=" Then
      Key = Left(Key, Len(Key) - 1)
    End If
    If Left(Key, 1) = "/" Then
      Key = Mid(Key, 2)
    End If

    Dim Develop As Boolean
    ' Without a session, development mode is on when "/DEVELOP" appears anywhere in the process
    ' command line, ignoring case.
    If Session Is Nothing Then
      Develop = InStr(1, Command(), "/DEVELOP", CompareMethod.Text)
    Else
      Develop = Session.Develop
    End If

    ' In development mode these four keys get fixed local defaults in place of the caller's
    ' default; they only take effect when the ini lacks the key.
    If Develop Then
      If Key = "mdbpath" Then
        default_Renamed = "c:\compass\database\"
      ElseIf Key = "exepath" Then
        default_Renamed = "c:\compass\exe"
      ElseIf Key = "bitmap_path" Then
        default_Renamed = "c:\compass\bitmaps\"
      ElseIf Key = "helpfilepath" Then
        default_Renamed = "c:\compass\help\"
      End If
    End If

    If Not ini Is Nothing Then
      ' ini_get returns the stored value or the default passed in.
      command_line_value = ini.ini_get(section, Key, CStr(default_Renamed))
    End If
    Temp = command_line_value
    LogTraceInfo(0, "SessionServer->SessionMain->get_command_Line_option", CStr("Current Initial Value=" & command_line_value))
    If InStr(1, Key, "path", CompareMethod.Text) Then
    End If
    ' With return_value empty, the value just read, possibly the default, is written back, so a
    ' missing key ends up recorded in the ini file.
    If return_value = "" Then
      If Not ini Is Nothing Then
        ini.ini_write(section, Key, CStr(command_line_value))
      End If
    Else
      If InStr(1, Key, "path", CompareMethod.Text) Then
        Dim path As String
        path = parse_path(CStr(return_value))
        If UCase(return_value) <> UCase(path) Then
          If Not ini Is Nothing Then
            ini.ini_write(section, Key, path)
          End If
          return_value = path
        End If
      End If
      ' The prompt appears only when the values differ ignoring case, suffix is not "NO_PROMPT"
      ' and noINI is 0; Yes writes command_line_value to the ini.
      If UCase(return_value) <> UCase(command_line_value) And suffix <> "NO_PROMPT" And Not noINI Then
        UpdateINI = MsgBox(Msg(CStr(4), "Value in Download.ini file is different from what you specified on the command line") & Chr(13) & Chr(13) & Msg(CStr(5), "Section: [") & section & "]" & Chr(13) & Msg(CStr(6), "You specified - ") & Key & " = " & command_line_value & Chr(13) & Msg(CStr(7), "Ini file has - ") & Key & " = " & return_value & Chr(13) & Chr(13) & Msg(CStr(8), "Update ini file?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
        If UpdateINI = MsgBoxResult.Yes Then
          If Not ini Is Nothing Then
            ini.ini_write(section, Key, CStr(command_line_value))
          End If
        End If
      End If
    End If
    ' "NO_PROMPT" also disables the suffix. Example: "c:\db" with suffix "\" becomes "c:\db\",
    ' while "c:\db\" is left unchanged.
    If VarType(command_line_value) = VariantType.String And suffix <> "NO_PROMPT" Then
      If Right(CStr(command_line_value), Len(suffix)) <> suffix Then
        command_line_value = command_line_value & suffix
      End If
    End If
    get_command_line_option = command_line_value
PROC_EXIT:
    LogTraceInfo(0, "SessionServer->SessionMain->get_command_Line_option", "Funcion Exit")
    If Not ini Is Nothing Then ini = Nothing
    Exit Function

PROC_ERR:
    LogTraceError(0, "SessionServer->SessionMain->get_command_Line_option", Err.Description, Err.Number)
    Select Case Err.Number
      Case Else
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume PROC_EXIT
    End Select
  End Function
  ''' <summary>
  ''' Logging failures never reach the caller: any error, including 462, discards objTrace and exits
  ''' quietly.
  ''' </summary>
  Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
    On Error GoTo PROC_ERR
    If objTrace Is Nothing Then
      objTrace = New TracesLib.Diagnose
    End If
    If Not objTrace Is Nothing Then
      objTrace.Trace_Info(nEnum, strContext, strMsg)
    End If
PROC_EXIT:
    Exit Sub
PROC_ERR:
    Select Case Err.Number
      Case 462
        objTrace = Nothing
        GoTo PROC_EXIT
      Case Else
        objTrace = Nothing
        GoTo PROC_EXIT
    End Select
  End Sub

  Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)
    ' Shows a message box on every call, before anything is logged.
    MessageBox.Show("In Error")
    Dim strOrigErrDesc As String
    Dim strOrigErrSource As String
    Dim strOrigErrHelpFile As String
    Dim lOrigErrNumber As Integer
    Dim lOrigErrHelpContext As Integer

    ' Err is copied before On Error GoTo, which clears it, and restored at PROC_EXIT. The caller's
    ' Err.Raise(Err.Number, ...) therefore re-raises the original error, not a trace failure.
    strOrigErrDesc = Err.Description
    lOrigErrNumber = Err.Number
    strOrigErrHelpFile = Err.HelpFile
    strOrigErrSource = Err.Source
    lOrigErrHelpContext = Err.HelpContext

    On Error GoTo PROC_ERR
    If objTrace Is Nothing Then
      objTrace = New TracesLib.Diagnose
    End If
    If Not objTrace Is Nothing Then
      objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
    End If
PROC_EXIT:
    Err.Description = strOrigErrDesc
    Err.Number = lOrigErrNumber
    Err.HelpFile = strOrigErrHelpFile
    Err.Source = strOrigErrSource
    Err.HelpContext = lOrigErrHelpContext
    Exit Sub
PROC_ERR:
    Select Case Err.Number
      Case 462
        objTrace = Nothing
        GoTo PROC_EXIT
      Case Else
        objTrace = Nothing
        GoTo PROC_EXIT
    End Select
  End Sub

End Module
