' Module-level state and helpers for a login component, joined by the shared globals declared
' here. odbc_Connect reads a connection string from the registry through CRegistry.GetSqlPath and
' stores it in connect_out. It then extracts the DSN name into gDSN and looks up that data
' source's database into gODBC_Database. write_connect_out_to_file converts a connection string to
' bytes with StuffStrToBArray, compresses it with EtCompress32 and writes a 2-byte length followed
' by the compressed bytes to a new file. odbc_disconnect releases the module's ODBC connection and
' environment handles in that order. All tracing goes through the late-bound objTrace, which
' LogTraceInfo and LogTraceError drop after any failure.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports SessionServer
Imports CompassErrorConstsDNET
Module Global_Renamed

    ''' <summary>
    ''' Trace category numbers; every call in this module passes a literal 0 instead of these names.
    ''' </summary>
    Public Const SHELL_TRACE_LOG As Short = 0
    Public Const USER_INTERACTION_TRACE_LOG As Short = 7
    Public Const ODBC_ACCESS As Short = 0
    Public Const ODBC_SQL As Short = 1

    Public g_nConnectDB As Short

    Public g_regDownloadCnStr As String

    Public g_regServer As String

    Public g_regUserId As String

    Public g_regPassword As String

    Public g_regDataBase As String

    Public g_Trusted_Conn As String

    Public g_ODBCServer As String

    Public g_ODBCUserId As String

    Public g_ODBCPassword As String

    Public g_ODBCDataBase As String

    Public g_ODBCTrusted_Conn As String

    ''' <summary>
    ''' Filled by InitLanguageStrings with a localized caption; it stays empty until that sub has
    ''' run.
    ''' </summary>
    Public DOWNLOAD_CAPTION As String

    Public g_strConFilename As String

    Public Const REGKEY_E20001 As String = "E20001OS"
    Public Const REGKEY_HISTORY As String = "HISTORYOS"

    ''' <summary>
    ''' Last registry connection string seen by odbc_Connect. Inside write_connect_out_to_file, the
    ''' parameter of the same name hides this field.
    ''' </summary>
    Public connect_out As String

    Private Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    Private Const REGKEY_DOWNLOAD As String = "DownloadOS"
    Private Const DEFAULT_SQL_CONN_STRING As String = "DSN=SQLCompass;UID=sa;PWD=;"

    Public Const GENERIC_WRITE As Integer = &H40000000
    ''' <summary>
    ''' The literal &amp;H80000000 is a negative Integer in VB. Or-ing it with GENERIC_WRITE still
    ''' yields the combined read/write bit pattern that CreateFile expects.
    ''' </summary>
    Public Const GENERIC_READ As Integer = &H80000000
    Public Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Public Const CREATE_ALWAYS As Short = 2
    Public Const OPEN_ALWAYS As Short = 4
    ''' <summary>
    ''' A Short -1 widens to the Integer -1 that CreateFile returns on failure, so comparing it with
    ''' an Integer handle works.
    ''' </summary>
    Public Const INVALID_HANDLE_VALUE As Short = -1

    Public Const SQL_DRIVER_NOPROMPT As Short = 0
    Public Const SQL_DRIVER_COMPLETE As Short = 1
    Public Const SQL_DRIVER_PROMPT As Short = 2
    Public Const SQL_DRIVER_COMPLETE_REQUIRED As Short = 3

    ''' <summary>
    ''' ODBC return codes; odbc_disconnect treats only SQL_SUCCESS (0) and SQL_SUCCESS_WITH_INFO (1)
    ''' as success.
    ''' </summary>
    Public Const SQL_ERROR As Short = -1
    Public Const SQL_INVALID_HANDLE As Short = -2
    Public Const SQL_NO_DATA_FOUND As Short = 100
    Public Const SQL_SUCCESS As Short = 0
    Public Const SQL_SUCCESS_WITH_INFO As Short = 1
    Public Const SQL_HANDLE_ENV As Short = 1
    Public Const SQL_HANDLE_DBC As Short = 2
    Public Const SQL_HANDLE_STMT As Short = 3
    Public Const SQL_HANDLE_DESC As Short = 4

    Public Const SQL_NO_DATA As Short = 100
    Public Const SQL_NULL_HANDLE As Short = 0

    ' Connection attributes (from SIDBCC.h)
    Public Const SQL_AUTOCOMMIT As Short = 102
    Public Const SQL_ATTR_AUTOCOMMIT As Short = 102

    Public Const SQL_AUTOCOMMIT_OFF As Short = 0
    Public Const SQL_AUTOCOMMIT_ON As Short = 1

    ' GetEnvAttr (from SIDBCC.h)
    Public Const SQL_ATTR_ODBC_VERSION As Short = 200
    Public Const SQL_OV_ODBC3 As Short = 3
    Public Const SQL_OV_ODBC2 As Short = 2

    Public Const SQL_IS_UINTEGER As Short = -5
    Public Const SQL_IS_INTEGER As Short = -6

    Public gODBC_Database As String

    Public tryAgain As Short
    ''' <summary>
    ''' ODBC environment and connection handles. Zero means nothing is allocated; odbc_disconnect
    ''' frees only nonzero handles and resets each to zero afterwards.
    ''' </summary>
    Dim mHenv As Integer
    Dim hdbc As Integer

    ''' <summary>
    ''' Nonzero while a connection is considered open; odbc_disconnect clears it only when
    ''' SQLDisconnect succeeds.
    ''' </summary>
    Public mODBCConnected As Integer
    Private gConnect_out As String

    ''' <summary>
    ''' Data source name parsed from the registry connection string by odbc_Connect and then used to
    ''' look up the database name.
    ''' </summary>
    Public gDSN As String
    Public gCachePath As String


    Declare Function SQLDisconnect Lib "odbc32.dll" (ByVal hdbc As Integer) As Short

    ''' <summary>
    ''' Takes the first byte of an array by reference and returns an Integer;
    ''' write_connect_out_to_file passes the results as the source and destination arguments of
    ''' EtCompress32.
    ''' </summary>
    Declare Function VarSegPtr Lib "COMPPL32.DLL" Alias "LSeg" (ByRef Variable As Byte) As Integer
    ''' <summary>
    ''' Returns the number of compressed bytes written to the destination; write_connect_out_to_file
    ''' trims its output array to that length.
    ''' </summary>
    Declare Function EtCompress32 Lib "COMPPL32.DLL" Alias "EtCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer, ByVal CompSpeed As Short) As Integer
    Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Declare Function EtUnCompress32 Lib "COMPPL32.DLL" Alias "EtUnCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer) As Integer
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpName As String) As Integer
    Public Declare Function DxStrFromArray Lib "Stamin32" (ByRef Ary() As Byte, ByVal Limit As Integer) As String

    Public Declare Function WriteFile Lib "kernel32" (ByVal hFile As Integer, ByRef lpBuffer As Object, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As Integer) As Integer

    Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    ''' <summary>
    ''' Two typed aliases of ReadFile, so that either a Short or a single Byte can be the ByRef
    ''' buffer. This matches the 2-byte length plus bytes layout written by
    ''' write_connect_out_to_file.
    ''' </summary>
    Public Declare Function ReadFileShort Lib "kernel32" Alias "ReadFile" (ByVal hFile As Integer, ByRef lpBuffer As Short, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer
    Public Declare Function ReadFileByte Lib "kernel32" Alias "ReadFile" (ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer
    Public Declare Function FlushFileBuffers Lib "kernel32" (ByVal hFile As Integer) As Integer

    ''' <summary>
    ''' Snapshot entry filled by Process32First/Process32Next. dwSize must be set to the structure
    ''' size before the first call. szexeFile is a fixed 260-character, NUL-terminated buffer.
    ''' </summary>
    Private Structure PROCESSENTRY32
        Dim dwSize As Integer
        Dim cntUsage As Integer
        Dim th32ProcessID As Integer
        Dim th32DefaultHeapID As Integer
        Dim th32ModuleID As Integer
        Dim cntThreads As Integer
        Dim th32ParentProcessID As Integer
        Dim pcPriClassBase As Integer
        Dim dwFlags As Integer
        <VBFixedString(260), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260)> Public szexeFile() As Char
    End Structure


    ''' <summary>The owner window handed to GetSqlPath: 0, the desktop (user32 is not there under Mono).</summary>
    Function GetDesktopWindow() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Returns the value strKey (any case) of the ODBC data source strDSN, or "" when absent.
    ''' </summary>
    Function GETDSNDetails(ByVal strDSN As String, ByVal strKey As String) As String
        ' Thin pass-through so callers in this module need not name the ODBCUtil class.
        Return ODBCUtil.InstallationUtil.GETDSNDetails(strDSN, strKey)
    End Function

    ''' <summary>
    ''' IntPtr-typed variants of the same ODBC entry points; the Integer-typed declarations below
    ''' carry handles as 32-bit values.
    ''' </summary>
    Friend Declare Function SQLAllocHandlePtr Lib "odbc32.dll" Alias "SQLAllocHandle" (ByVal HandleType As Short, ByVal InputHandle As IntPtr, ByRef OutputHandle As IntPtr) As Short
    Friend Declare Function SQLSetEnvAttrPtr Lib "odbc32.dll" Alias "SQLSetEnvAttr" (ByVal EnvironmentHandle As IntPtr, ByVal Attri As Integer, ByVal ValuePtr As IntPtr, ByVal StringLength As Integer) As Short
    Declare Function SQLSetEnvAttr Lib "odbc32.dll" (ByVal EnvironmentHandle As Integer, ByVal Attri As Short, ByVal ValuePtr As Short, ByVal StringLength As Short) As Short
    Declare Function SQLAllocHandle Lib "odbc32.dll" (ByVal HandleType As Short, ByVal InputHandle As Integer, ByRef OutputHandlePtr As Integer) As Short
    Declare Function SQLExecDirect Lib "odbc32.dll" (ByVal StatementHandle As Integer, ByVal StatementText As String, ByVal TextLength As Short) As Short
    Declare Function SQLExecute Lib "odbc32.dll" (ByVal hstmt As Integer) As Short
    Declare Function SQLFetch Lib "odbc32.dll" (ByVal StatementHandle As Integer) As Short
    Declare Function SQLFreeHandle Lib "odbc32.dll" (ByVal HandleType As Short, ByVal hdbc As Integer) As Short
    Declare Function SQLPrepare Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal szSqlStr As String, ByVal cbSqlStr As Integer) As Short
    Declare Function SQLRowCount Lib "odbc32.dll" (ByVal hstmt As Integer, ByRef pcrow As Integer) As Short
    Declare Function SQLEndTran Lib "odbc32.dll" (ByVal HandleType As Short, ByVal handle As Integer, ByVal CompletionType As Short) As Short
    Declare Function SQLBindParameter Lib "odbc32.dll" (ByVal StatementHandle As Integer, ByVal iParameterNumber As Short, ByVal InputOutputType As Short, ByVal ValueType As Short, ByVal ParameterType As Short, ByVal ColumnSize As Integer, ByVal DecimalDigits As Short, ByRef ParameterValuePtr As Object, ByVal BufferLength As Short, ByRef StrLen_or_IndPtr As Short) As Short

    Declare Function SQLColumns Lib "odbc32.dll" (ByVal StatementHandle As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CatalogName As String, ByVal NameLength1 As Short, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SchemaName As String, ByVal NameLength2 As Short, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TableName As String, ByVal NameLength3 As Short, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef ColumnName As String, ByVal NameLength4 As Short) As Short
    Declare Function SQLDriverConnect Lib "odbc32.dll" (ByVal ConnectionHandle As Integer, ByVal WindowHandle As Integer, ByVal InConnectionString As String, ByVal StringLength1 As Short, ByVal OutConnectionString As String, ByVal BufferLength As Short, ByRef StringLength2Ptr As Short, ByVal DriverCompletion As Short) As Short
    Declare Function SQLGetConnectAttr Lib "odbc32.dll" (ByVal ConnectionHandle As Integer, ByVal Attr As Short, ByRef ValuePtr As Object, ByVal BufferLength As Short, ByRef StringLengthPtr As Integer) As Short

    Declare Function SQLGetConnectOptionString Lib "odbc32.dll" Alias "SQLGetConnectAttr" (ByVal ConnectionHandle As Integer, ByVal Attr As Short, ByRef ValuePtr As Object, ByVal BufferLength As Short, ByRef StringLengthPtr As Integer) As Short


    Declare Function SQLGetData Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal iColumnNumber As Short, ByVal TargetType As Short, ByRef TargetValuePtr As Object, ByVal BufferLength As Integer, ByRef StrLen_or_IndPtr As Integer) As Short

    ''' <summary>
    ''' Does not open an ODBC connection itself; it only gathers connection details into
    ''' connect_out, gDSN and gODBC_Database. The return value is SQL_SUCCESS (0) on both the normal
    ''' and the error path, and failures surface only as a message box.
    ''' </summary>
    Public Function odbc_Connect(ByRef bNewDSN As Boolean) As Short
        On Error GoTo odbcE

        Dim connectionString As String
        Dim reg As SystemUtilityDNET.CRegistry

        Dim rc As Short

        LogTraceInfo(0, "odbc_Connect", "within odbc_Connect")

        rc = SQL_SUCCESS

        reg = New SystemUtilityDNET.CRegistry()
        connectionString = reg.GetSqlPath(GetDesktopWindow())

        ' The string is masked before tracing, so the password never reaches the trace log.
        LogTraceInfo(0, "odbc_Connect", "connect_in = " & FrmPassword.MaskConnectionPassword(connectionString))

        connect_out = connectionString

        Dim ConnectElements As String()
        ' For "DSN=Plant ;UID=x" the elements are "DSN=Plant " and "UID=x". The first one yields
        ' gDSN = "Plant" after removing "DSN=" and trimming. If several elements contain "DSN=",
        ' the last one wins; if none does, gDSN keeps its earlier value.
        ConnectElements = connectionString.Split(";"c)

        Dim connectelement As String
        For Each connectelement In ConnectElements
            If connectelement.Contains("DSN=") Then
                Dim dsninline As String
                dsninline = connectelement
                gDSN = dsninline.Replace("DSN=", "").Trim
            End If
        Next

        ' Uses whatever gDSN holds after the loop, so a stale name from an earlier call is looked
        ' up when the current string has no DSN element.
        gODBC_Database = GETDSNDetails(gDSN, "Database")

OdbcExit:
        odbc_Connect = rc
        Exit Function
odbcE:
        LogTraceError(0, "odbc_Connect", Err.Description, Err.Number)

        ' Error 53 raised where Erl() is 100 gets the localized DLL text. Every other case shows
        ' the raw error number and description.
        Select Case Err.Number
            Case 53 '53 = File not found
                If Erl() = 100 Then
                    MsgBox(Internationalization.I18N(9, "ODBC.DLL not found"), MsgBoxStyle.Critical, "odbc_Connect")
                Else
                    MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "odbc_Connect")
                End If
            Case Else
                MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "odbc_Connect")
        End Select

        ' Resume clears the error and returns through OdbcExit, so the function still yields rc.
        Resume OdbcExit

    End Function

    '**************************************************************************************************
    ' DOES ' Write the connection string provided by the registry to
    ' login_history.txt and e20001.txt - later the StationServer will look
    ' at the e20001.txt file to see what connections to make, if presented with
    ' a new connection string.
    '**************************************************************************************************
    Public Sub write_connect_out_to_file(ByVal file_name As String, ByVal connect_out As String)
        ' Writes only when file_name does not yet exist; an existing file is left as it is. The
        ' file layout is a 2-byte Short holding the uncompressed character count, followed by the
        ' compressed bytes.
        On Error GoTo Write_connect_out_to_file_err
        Dim connect_out_barr() As Byte
        Dim handle As Integer
        Dim b() As Byte
        Dim numscram As Integer
        Dim numwritten As Integer
        Dim i As Integer
        Dim BytesWritten As Integer
        Dim CompressedLen As Integer
        Dim BufferLen As Integer
        Dim strString As String
        Dim ConnectLen As Integer
        Dim retval As Integer
        Dim num_to_write As Short

        LogTraceInfo(0, "write_connect_out_to_file ", "within write_connect_out_to_file ")


        ' Only the length of this 255-character string matters: it sizes b to 255 bytes (0 to
        ' 254), which is the compressed output capacity given to EtCompress32.
        strString = New String(Chr(0), 255)
        ConnectLen = Len(connect_out)
        numscram = Len(strString)
        ReDim b(numscram - 1)

        ' With arrLen left at 0, the array is sized to exactly the string length. An empty
        ' connect_out leaves it unallocated, so indexing element 0 on the next line raises and the
        ' error handler reports it.
        Call StuffStrToBArray(connect_out_barr, connect_out)

        ' BufferLen receives the VarSegPtr value for the source bytes, not a length; it is passed
        ' as the source argument of EtCompress32.
        BufferLen = VarSegPtr(connect_out_barr(0))
        ConnectLen = Len(connect_out)
        i = VarSegPtr(b(0))
        numscram = UBound(b) + 1
        ' Compresses ConnectLen source bytes into at most numscram (255) destination bytes, with 3
        ' as the speed argument.
        CompressedLen = EtCompress32(BufferLen, ConnectLen, i, numscram, 3)

        If My.Computer.FileSystem.FileExists(file_name) = False Then

            ' Shrinks b to the compressed size, so the second WriteFile writes exactly
            ' CompressedLen bytes.
            ReDim Preserve b(CompressedLen - 1)

            ' Len returns an Integer; a string longer than 32767 characters overflows this Short
            ' and goes to the error handler.
            num_to_write = Len(connect_out)

            ' Share mode 0 opens the file exclusively. OPEN_ALWAYS would also open an existing
            ' file, but the FileExists check above has already excluded that case.
            handle = CreateFile(file_name, GENERIC_READ Or GENERIC_WRITE, 0, 0, OPEN_ALWAYS, FILE_ATTRIBUTE_NORMAL, 0)
            If handle <> INVALID_HANDLE_VALUE Then

                numwritten = UBound(b) + 1
                ' The first write stores the 2 bytes of the Short count ahead of the data; the
                ' second writes the compressed bytes.
                retval = WriteFile(handle, num_to_write, 2, BytesWritten, 0)
                retval = WriteFile(handle, b(0), numwritten, BytesWritten, 0)
                ' Only the result of the compressed-data write is tested; flush and close run only
                ' when it returns nonzero.
                If retval <> 0 Then
                    retval = FlushFileBuffers(handle)
                    retval = CloseHandle(handle)
                End If
            End If
        End If
out:
        Exit Sub
Write_connect_out_to_file_err:
        LogTraceError(0, "Write_connect_out_to_file", Err.Description, Err.Number)
        MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "Write_connect_out_to_file_err")
        Resume out

    End Sub


    '**************************************************************************************************
    ' DOES ' Load up the fixed length ASCII array for use later
    '**************************************************************************************************
    Public Sub StuffStrToBArray(ByRef BArray() As Byte, ByRef str_Renamed As String, Optional ByRef arrLen As Integer = 0, Optional ByRef terminator As Short = 0)
        ' Has two modes. With arrLen 0, it resizes BArray to the string length. With arrLen > 0,
        ' it fills an array the caller has already sized to at least arrLen, truncating or padding
        ' the string to fit. Both str_Renamed and terminator are ByRef, so the caller's variables
        ' come back modified. A character whose Asc value exceeds 255 overflows CByte and lands in
        ' the error handler.
        On Error GoTo StuffError
        Dim counter As Integer
        Dim bufferLimit As Integer

        ' Maps the pad character: -1 becomes 0 (NUL), 0 becomes 32 (space), and any other value is
        ' used as given. For example, "AB" with arrLen 4 and terminator 0 gives the bytes 65, 66,
        ' 32, 32.
        terminator = IIf(terminator = -1, 0, IIf(terminator = 0, 32, terminator))
        ' An empty string with arrLen 0 returns at once and leaves BArray untouched. An empty
        ' string with arrLen > 0 falls through and is padded to the full length.
        If Len(str_Renamed) = 0 Then If arrLen = 0 Then Exit Sub

        If arrLen > 0 Then
            bufferLimit = arrLen
            If Len(str_Renamed) > arrLen Then
                str_Renamed = Mid(str_Renamed, 1, arrLen)
            Else
                For counter = 1 To arrLen - Len(str_Renamed)
                    str_Renamed = str_Renamed & Chr(terminator)
                Next
            End If
        Else
            ReDim BArray(Len(str_Renamed) - 1)
            bufferLimit = Len(str_Renamed)
        End If
        ' Walks the string one character at a time; Mid is 1-based while BArray is 0-based, hence
        ' counter + 1.
        For counter = 0 To bufferLimit - 1
            BArray(counter) = CByte(Asc(Mid(str_Renamed, counter + 1, 1)))
        Next
OUT:
        Exit Sub
StuffError:
        ' The caption names SetFixedPath rather than this sub, which matters when matching
        ' messages to code.
        MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "SetFixedPath")
        Resume OUT

    End Sub

    Public Sub InitLanguageStrings()
        ' Any failure is swallowed, and DOWNLOAD_CAPTION then keeps its previous value.
        On Error GoTo InitLanguageStrings_err

        'Initialize upgrade strings.
        DOWNLOAD_CAPTION = Internationalization.I18N(9, "Compass 2.0 Windows Downloader")
InitLanguageStrings_out:
        Exit Sub
InitLanguageStrings_err:
        GoTo InitLanguageStrings_out
    End Sub
    '**************************************************************************************************
    ' DOES ' Search all EXE files running up in NT, if the file name is
    '  specified in NameProcess the process will be killed
    '  Parameters : NameProcess = file name of process which should be killed
    '**************************************************************************************************
    Public Sub KillProcess(ByRef NameProcess As String)
        ' Matches on the end of the lowercased executable name. For example, NameProcess "app.exe"
        ' matches both "app.exe" and "myapp.exe", and every matching process is terminated. The
        ' sub has no error handler, so any runtime error propagates to the caller.
        Dim lSnapshot As Integer
        Dim lProcessFound As Integer
        Dim uProcess As PROCESSENTRY32
        Dim blnrc As Boolean
        Dim lNumProcess As Short
        Dim lProcessID As Integer
        Dim lProcessHandle As Integer
        Dim lPos As Short
        Dim strName As String
        Dim WinPath As String


        If NameProcess = "" Then Exit Sub
        lNumProcess = False
        ' Process32First requires dwSize to hold the structure size before it fills the entry.
        uProcess.dwSize = Len(uProcess)

        ' Flag 2 requests a snapshot of the running processes; the second argument is ignored for
        ' that kind of snapshot.
        lSnapshot = CreateToolhelpSnapshot(2, 0)
        lProcessFound = ProcessFirst(lSnapshot, uProcess)
        Do
            ' Finds the NUL that ends the name in the fixed buffer. If no NUL is present, lPos is
            ' 0 and Left with -1 raises an error.
            lPos = InStr(1, uProcess.szexeFile, Chr(0))
            strName = LCase(Left(uProcess.szexeFile, lPos - 1))
            WinPath = Environ("Windir") & "\"
            WinPath = LCase(WinPath)
            If Right(strName, Len(NameProcess)) = LCase(NameProcess) Then
                lNumProcess = lNumProcess + 1
                ' Opens the process with access mask &H1F0FFF and then terminates it. The exit
                ' code passed is lProcessID, which is never assigned and so stays 0.
                lProcessHandle = OpenProcess(&H1F0FFF, False, uProcess.th32ProcessID)
                blnrc = TerminateProcess(lProcessHandle, lProcessID)
                CloseHandle(lProcessHandle)
            End If
            ' Do...Loop While processes the entry from ProcessFirst before testing; the loop ends
            ' when Process32Next returns 0.
            lProcessFound = ProcessNext(lSnapshot, uProcess)
        Loop While lProcessFound
        CloseHandle(lSnapshot)
    End Sub

    Private Declare Function OpenProcess Lib "kernel32.dll" (ByVal dwDesiredAccess As Integer, ByVal blnheritHandle As Integer, ByVal dwAppProcessId As Integer) As Integer
    Private Declare Function ProcessFirst Lib "kernel32.dll" Alias "Process32First" (ByVal hSnapshot As Integer, ByRef uProcess As PROCESSENTRY32) As Integer
    Private Declare Function ProcessNext Lib "kernel32.dll" Alias "Process32Next" (ByVal hSnapshot As Integer, ByRef uProcess As PROCESSENTRY32) As Integer
    Private Declare Function CreateToolhelpSnapshot Lib "kernel32.dll" Alias "CreateToolhelp32Snapshot" (ByVal lFlags As Integer, ByRef lProcessID As Integer) As Integer
    Private Const PROCESS_TERMINATE As Integer = &H1
    Private Declare Function TerminateProcess Lib "kernel32.dll" (ByVal ApphProcess As Integer, ByVal uExitCode As Integer) As Integer
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Created when the module is first used, so every caller shares this single login request
    ''' object.
    ''' </summary>
    Public mobjLoginRequest As New SessionServer.clsLoginRequest()
    '
    'Clean-Up after use, free all ODBC resources from memory
    '
    Public Sub odbc_disconnect()
        ' Steps run in order: disconnect, free the connection handle, then free the environment
        ' handle, because ODBC requires child handles to be released before their parent. A later
        ' call after a complete run only writes trace lines.
        On Error GoTo odbc_disconnect_error
        Dim rc As Short

        LogTraceInfo(0, "odbc_disconnect", " within odbc_disconnect = ")


        If mODBCConnected Then
            LogTraceInfo(0, "odbc_disconnect", " mODBCConnected = " & mODBCConnected)

            LogTraceInfo(0, "odbc_disconnect", "before  rc = SQLDisconnect(hdbc)")
            rc = SQLDisconnect(hdbc)
            ' If SQLDisconnect fails, the flag stays set, but the connection handle is still freed
            ' below.
            If rc = SQL_SUCCESS Or rc = SQL_SUCCESS_WITH_INFO Then
                mODBCConnected = 0
            End If
        End If

        If hdbc Then
            LogTraceInfo(0, "odbc_disconnect", "before  SQLFreeHandle")

            rc = SQLFreeHandle(SQL_HANDLE_DBC, hdbc) 'Free the hdbc handle
            If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then _
                MsgBox(Internationalization.I18N(1, "Error Freeing ODBC connection handle") & vbNewLine & _
                    Internationalization.I18N(2, "SQLFreeConnect returned ") & rc, MsgBoxStyle.Critical, "Form Query Unload")
            ' The handle is zeroed even when freeing failed, so a second call will not try to free
            ' it again.
            hdbc = 0
        End If

        'Free the Environment handle
        If mHenv Then
            LogTraceInfo(0, "odbc_disconnect", "before  SQLFreeHandle")

            rc = SQLFreeHandle(SQL_HANDLE_ENV, mHenv) 'Free the hEnv handle
            If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then _
                MsgBox(Internationalization.I18N(3, "Error Freeing ODBC environment handle") & vbNewLine & _
                    Internationalization.I18N(4, "SQLFreeHandle returned ") & rc, MsgBoxStyle.Critical, "Form Query Unload")
            mHenv = 0
        End If

odbc_disconnect_out:
        Exit Sub
odbc_disconnect_error:
        LogTraceError(0, "odbc_disconnect", Err.Description, Err.Number)

        MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "odbc_disconnect")
        Resume odbc_disconnect_out

    End Sub

    Public bln_mChangeDataSourceButtonClicked As Boolean


    ' For command line parms:
    Public g_bDevelop As Boolean
    Public g_bDoNotShowUI As Boolean

    ''' <summary>
    ''' Late-bound tracer called through Option Strict Off. Nothing means tracing is off, and both
    ''' log subs set it to Nothing after any call failure.
    ''' </summary>
    Public objTrace As Object

    Public Sub Main()
        ' Does no work on the normal path; the handler only re-raises an error to the caller.
        On Error GoTo ErrorHandler
ReturnSuccess:
        Exit Sub
ErrorHandler:   'RETURN ERROR TO CLIENT
        Err.Raise(Err.Number, Err.Source, Err.Description)

        GoTo ReturnSuccess

    End Sub

    ''' <summary>
    ''' Returns strDefault when ini_get reports a length of 0 or less. After an error, it returns
    ''' whatever strReturn held at that point, which is Nothing if nothing had been assigned yet.
    ''' </summary>
    Public Function getCopyRightFromDownload32INI(ByRef strDefault As String) As String
        On Error GoTo getCopyRightFromDownload32INI_error
        Dim nRetLen As Integer

        Dim strReturnedString As String
        Dim strReturn As String
        Dim objIniFile As SystemUtilityDNET.clsIniFile

        Dim nRet As Short
        LogTraceInfo(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", "Function ENTRY")

        strReturnedString = New String(Chr(0), 255)
        nRetLen = Len(strReturnedString)
        LogTraceInfo(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", "b4 calling rc = rc = GetPrivateProfileString(AboutBox, CopyRight")
        objIniFile = New SystemUtilityDNET.clsIniFile()
        ' ini_get's result is taken as a length into nRet. A value larger than a Short can hold
        ' raises an overflow and goes to the handler.
        nRet = objIniFile.ini_get("AboutBox", "CopyRight", "")
        If nRet <= 0 Then
            strReturn = strDefault
        Else
            strReturn = Microsoft.VisualBasic.Left(strReturnedString, nRet)
        End If

        LogTraceInfo(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", "strReturnedString = " & strReturnedString)

        LogTraceInfo(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", "getCopyRightFromDownload32INI = " & strReturn)
Get_out:
        getCopyRightFromDownload32INI = strReturn
        Exit Function
getCopyRightFromDownload32INI_error:
        LogTraceError(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", Err.Description, Err.Number)

        GoTo Get_out
    End Function

    ' OBJECT OF INTEREST
    ' void Trace_Info(
    '         [in] int nEnum,
    '         [in] BSTR strContext,
    '         [in] BSTR strMsg
    '     );
    '         [in] int nEnum,
    '         [in] BSTR strContext,
    '         [in] BSTR strErrMsg
    '         [in] int strErrCode
    Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
        ' Failures from Trace_Info never reach the caller; they only disable tracing.
        On Error GoTo Skip1

        If objTrace Is Nothing Then
        End If

        If Not objTrace Is Nothing Then
            objTrace.Trace_Info(nEnum, strContext, strMsg)
        End If

        Exit Sub
Skip1:
        ' Error 462 and any other error are handled the same way: objTrace is dropped, which
        ' silences both LogTraceInfo and LogTraceError until it is set again.
        If Err.Number = 462 Then
            'the remote server machine doesn't exist or is unavailable
            objTrace = Nothing

        Else
            'Never seen another kind of error, but just in case
            objTrace = Nothing

        End If
    End Sub

    Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)
        Dim sSource As String
        Dim lHelpContext As Integer
        Dim sHelpFile As String
        Dim lNumber As Integer
        Dim sDescription As String

        ' Err is copied first because the On Error statement below resets it. Callers such as
        ' odbc_Connect still show ErrorToString() after this sub returns.
        sDescription = Err.Description
        lNumber = Err.Number
        sHelpFile = Err.HelpFile
        sSource = Err.Source
        lHelpContext = Err.HelpContext

        On Error GoTo Skip1

        If objTrace Is Nothing Then
        End If

        If Not objTrace Is Nothing Then
            objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
        End If

Out:
        ' Puts back the caller's error state, whether or not Trace_Err succeeded, so the caller's
        ' handler still sees its original error.
        Err.Description = sDescription
        Err.Number = lNumber
        Err.HelpFile = sHelpFile
        Err.Source = sSource
        Err.HelpContext = lHelpContext

        Exit Sub
Skip1:
        If Err.Number = 462 Then
            'the remote server machine doesn't exist or is unavailable
            objTrace = Nothing

        Else
            'Never seen another kind of error, but just in case
            objTrace = Nothing

        End If
        ' Returns through Out so the saved Err values replace the tracing failure.
        GoTo Out

    End Sub
End Module
