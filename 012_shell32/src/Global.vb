Option Strict Off
Option Explicit On

Imports ADODB
Imports SystemUtilityDNET
Module Global_Login

    ''' <summary>
    ''' Public key names, so other modules can refer to the same entries by these constants.
    ''' </summary>
    Public Const REGKEY_E20001 As String = "E20001OS"
    Public Const REGKEY_HISTORY As String = "HISTORYOS"

    Private Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    ' Make DownloadOS, default connect string is always erverything else other than REGKEY_E20001 and REGKEY_HISTORY
    Private Const REGKEY_DOWNLOAD As String = "DownloadOS"

    Private Const DEFAULT_SQL_CONN_STRING As String = "DSN=SQLCompass;UID=sa;PWD=;"

    Public g_nConnectDB As Short  'This variable is updated in case of an unsuccessful connect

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

    Public g_strConFilename As String

    Public g_bDoNotShowUI As Boolean
    '-------------------------------------------------------------------------
    ' Compass Download 3000 Decode
    '         Decoding function prototypes
    '-------------------------------------------------------------------------
    '
    Public Declare Function DxStrFromArray Lib "Stamin32" (ByRef Ary() As Byte, ByVal Limit As Integer) As String
    '
    ' ------------------------------------------------------------------------
    '       Variable type definitions, declarations, and init
    ' ------------------------------------------------------------------------
    ' ODBC stuff
    Public Declare Function SQLBindParameter Lib "odbc32.dll" (ByVal StatementHandle As Integer, ByVal iParameterNumber As Short, ByVal InputOutputType As Short, ByVal ValueType As Short, ByVal ParameterType As Short, ByVal ColumnSize As Integer, ByVal DecimalDigits As Short, ByRef ParameterValuePtr As Object, ByVal BufferLength As Short, ByRef StrLen_or_IndPtr As Short) As Short
    Public Declare Function SQLColumns Lib "odbc32.dll" (ByVal StatementHandle As Integer, ByRef CatalogName As String, ByVal NameLength1 As Short, ByRef SchemaName As String, ByVal NameLength2 As Short, ByRef TableName As String, ByVal NameLength3 As Short, ByRef ColumnName As String, ByVal NameLength4 As Short) As Short
    Public Declare Function SQLDriverConnect Lib "odbc32.dll" (ByVal ConnectionHandle As Integer, ByVal WindowHandle As Integer, ByVal InConnectionString As String, ByVal StringLength1 As Short, ByVal OutConnectionString As String, ByVal BufferLength As Short, ByRef StringLength2Ptr As Short, ByVal DriverCompletion As Short) As Short
    '-------------------------------------------------------------------------
    '       Compass Executables and Data
    '          ODBC handle definitions
    '-------------------------------------------------------------------------
    Private mHenv As Integer
    ''' <summary>
    ''' Private ODBC handles and connection flag, kept at module level so that they stay alive
    ''' between calls.
    ''' </summary>
    Private hdbc As Integer
    Private mODBCConnected As Integer


    Private gConnect_out As String
    Public gCachePath As String

    'Kernel
    Private Const PROCESS_TERMINATE As Integer = 1

    Public bln_mChangeDataSourceButtonClicked As Boolean

    Public objTrace As Object

    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

    ''' <summary>
    ''' Exposes the native EtUnCompress under a 32-suffixed name. Source and destination are passed
    ''' as raw addresses with explicit lengths.
    ''' </summary>
    Public Declare Function EtUnCompress32 Lib "COMPPL32.DLL" Alias "EtUnCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer) As Integer
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpName As String) As Integer
    ''' <summary>
    ''' ReadFile is declared twice, once here and once below, so that the buffer can be passed by
    ''' reference as either a Short or a Byte.
    ''' </summary>
    Public Declare Function ReadFileShort Lib "kernel32" Alias "ReadFile" (ByVal hFile As Integer, ByRef lpBuffer As Short, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer
    Public Declare Function ReadFileByte Lib "kernel32" Alias "ReadFile" (ByVal hFile As Integer, ByRef lpBuffer As Byte, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer

    ' ODBC stuff
    Public Declare Function SQLGetConnectAttr Lib "odbc32.dll" (ByVal ConnectionHandle As Integer, ByVal Attr As Short, ByRef ValuePtr As Object, ByVal BufferLength As Short, ByRef StringLengthPtr As Integer) As Short
    ''' <summary>
    ''' Second declaration of SQLGetConnectAttr under another name, with the same signature as the
    ''' one above.
    ''' </summary>
    Public Declare Function SQLGetConnectOptionString Lib "odbc32.dll" Alias "SQLGetConnectAttr" (ByVal ConnectionHandle As Integer, ByVal Attr As Short, ByRef ValuePtr As Object, ByVal BufferLength As Short, ByRef StringLengthPtr As Integer) As Short

    '-------------------------------------------------------------------------
    ' Declaration - PROCESSENTRY32 data type
    '-------------------------------------------------------------------------
    ' https://msdn.microsoft.com/en-us/library/windows/desktop/ms684839(v=vs.85).aspx

    '-------------------------------------------------------------------------
    ' Declaration - OpenProcess API
    '-------------------------------------------------------------------------

    Public Const CREATE_ALWAYS As Short = 2

    Public tryAgain As Short

    Private Declare Function OpenProcess Lib "kernel32.dll" (ByVal dwDesiredAccess As Integer, ByVal blnheritHandle As Integer, ByVal dwAppProcessId As Integer) As Integer

    '-------------------------------------------------------------------------
    ' Declaration - Process32First API
    '-------------------------------------------------------------------------
    ' http://msdn.microsoft.com/library/default.asp?url=/library/en-us/toolhelp/toolhelp/process32first.asp

    Private Declare Function ProcessFirst Lib "kernel32.dll" Alias "Process32First" (ByVal hSnapshot As Integer, ByRef uProcess As PROCESSENTRY32) As Integer

    '-------------------------------------------------------------------------
    ' Declaration - Process32Next API
    '-------------------------------------------------------------------------
    ' http://msdn.microsoft.com/library/default.asp?url=/library/en-us/toolhelp/toolhelp/process32next.asp

    Private Declare Function ProcessNext Lib "kernel32.dll" Alias "Process32Next" (ByVal hSnapshot As Integer, ByRef uProcess As PROCESSENTRY32) As Integer

    '-------------------------------------------------------------------------
    ' Declaration - CreateToolhelp32Snapshot API
    '-------------------------------------------------------------------------
    ' http://msdn.microsoft.com/library/default.asp?url=/library/en-us/toolhelp/toolhelp/createtoolhelp32snapshot.asp

    Private Declare Function CreateToolhelpSnapshot Lib "kernel32.dll" Alias "CreateToolhelp32Snapshot" (ByVal lFlags As Integer, ByRef lProcessID As Integer) As Integer

    '-------------------------------------------------------------------------
    ' Declaration - TerminateProcess API
    '-------------------------------------------------------------------------

    Private Declare Function TerminateProcess Lib "kernel32" Alias "TerminateProcess" (ByVal ApphProcess As Integer, ByVal uExitCode As Integer) As Integer

    ''' <summary>
    ''' The sub below has a parameter with this same name, so inside that sub the name refers to the
    ''' parameter and not to this field.
    ''' </summary>
    Public connect_out As String

    ''' <summary>
    ''' Output layout: a 2-byte Short with the character count of connect_out, then the compressed
    ''' bytes. For a 40-character string, the file holds 40 as a Short followed by as many bytes as
    ''' EtCompress32 reported.
    ''' </summary>
    Public Sub write_connect_out_to_file(ByVal file_name As String, ByVal connect_out As String)

        Dim bytes_got As Integer
        Dim bytes_to_get As Integer
        Dim connect_out_addr As Integer
        Dim return_code As Integer
        Dim DestLen As Integer
        Dim Buffer_addr As Integer
        Dim connect_out_short As Short
        Dim connect_file As Integer
        Dim BytesWritten As Integer
        Dim result As Integer
        Dim ExpandedTempString As String
        Dim Temp_ConnectOutStr() As Byte
        Dim buf() As Byte

        Try

            LogTraceInfo(0, "write_connect_out_to_file ", "within write_connect_out_to_file ")
            'send the status result back to DOWNLOAD

            'expand the connect string to 255 chars
            ExpandedTempString = New String(Chr(0), 255)
            bytes_to_get = Len(connect_out)
            DestLen = Len(ExpandedTempString)
            ' The destination buffer has 255 bytes, matching the length of the NUL-filled string
            ' above. The compressed output can never exceed it.
            ReDim buf(DestLen - 1)

            ' Copies the string into a byte array so that its address can be handed to the native
            ' compressor, together with the buffer's address.
            StuffStrToBArray(Temp_ConnectOutStr, connect_out, 0, 0)
            connect_out_addr = VarSegPtr(Temp_ConnectOutStr(0))    ' Create variable for connect string
            bytes_to_get = Len(connect_out)
            Buffer_addr = VarSegPtr(buf(0)) ' Create array for buffer
            DestLen = UBound(buf) + 1
            ' The return value is treated as the number of compressed bytes written into buf. It
            ' drives the trim below.
            result = EtCompress32(connect_out_addr, bytes_to_get, Buffer_addr, DestLen, 3)  ' Call EtCompress to compress string

            'delete if file exists
            If My.Computer.FileSystem.FileExists(file_name) Then
                My.Computer.FileSystem.DeleteFile(file_name)
            End If

            ' Shrinks buf to exactly the compressed length, so that unused zero bytes from the
            ' 255-byte buffer are not written.
            ReDim Preserve buf(result - 1)

            ' The length must fit in a Short. A longer string raises an overflow, which the Catch
            ' below reports.
            connect_out_short = Len(connect_out)         ' Length of connect_out string


            connect_file = CreateFile(file_name, (GENERIC_WRITE Or GENERIC_READ), 0, 0, 4, FILE_ATTRIBUTE_NORMAL, 0)

            If connect_file <> INVALID_HANDLE_VALUE Then
                bytes_got = UBound(buf) + 1
                ' Writes the 2-byte length prefix before the data, so the file records the
                ' uncompressed size ahead of the compressed bytes.
                return_code = WriteFile(connect_file, connect_out_short, 2, BytesWritten, 0)
                return_code = WriteFile(connect_file, buf, bytes_got, BytesWritten, 0)

                ' return_code here holds only the result of the second WriteFile; the flush
                ' runs only when it succeeded.
                If return_code Then

                    return_code = FlushFileBuffers(connect_file)

                End If
            End If

        Catch exc As Exception
            ' Failures are only shown in a message box and are not rethrown, so callers get no
            ' signal that the write did not happen.
            MessageBox.Show(exc.Message & exc.StackTrace & "  in Write_connect_out_to_file")
        Finally
            ' connect_file is still 0 if an exception occurs before CreateFile runs. Only a handle
            ' that was actually opened is closed.
            If connect_file <> 0 AndAlso connect_file <> INVALID_HANDLE_VALUE Then
                CloseHandle(connect_file)
            End If
        End Try


    End Sub

    '-------------------------------------------------------------------------
    ' Declaration - GetPrivateProfileString API
    '-------------------------------------------------------------------------
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    '---------------------------------------------------------------------------------
    '
    '  Description: Function to populate language strings according to i18n table
    '
    Public Sub InitLanguageStrings()
        ' Any error in the lookup lands on the empty handler, which ends the sub and leaves
        ' DOWNLOAD_CAPTION unchanged.
        On Error GoTo ErrorHandler

        'ENGLISH
        DOWNLOAD_CAPTION = Internationalization.I18N(10, "Compass 2.0 Windows Downloader")

        Exit Sub
ErrorHandler:

    End Sub

    ' Kill the running processes whose name ends with NameProcess
    Public Sub KillProcess(ByRef NameProcess As String)

        Dim Pos As Short
        Dim SystemDirLCase As String
        Dim ProcessName As String
        Dim Loop_Renamed As Boolean
        Dim Process As Integer
        Dim lngRetVal As Integer
        Dim lngSnapshotProcess As Integer
        Dim uProcess As PROCESSENTRY32
        Dim lngProcessNext As Integer
        Dim Cpt As Short

        ' An empty name has to exit here: Right(ProcessName, 0) returns "", which equals
        ' LCase(""), so every process in the snapshot would match and be terminated.
        If NameProcess = "" Then
            Exit Sub
        End If

        'initialization of the variables
        Cpt = 0
        ' Process32First requires dwSize to be set to the structure size before the call.
        uProcess.dwSize = Len(uProcess)

        'creation of the snapshot
        lngSnapshotProcess = CreateToolhelpSnapshot(TH32CS_SNAPPROCESS, 0)

        'fill the structure with the first process
        lngProcessNext = ProcessFirst(lngSnapshotProcess, uProcess)

        'searching for the process
        Do While (1)
            ' szexeFile is a fixed 260-character buffer padded with NULs. The name ends just
            ' before the first Chr(0).
            Pos = InStr(1, uProcess.szexeFile, Chr(0))
            ProcessName = LCase(Left(uProcess.szexeFile, Pos - 1))
            SystemDirLCase = Environ("Windir") & "\"
            SystemDirLCase = LCase(SystemDirLCase)

            ' Case-insensitive suffix match. For example, NameProcess "Download.exe" matches
            ' "download.exe" and also "mydownload.exe".
            If Right(ProcessName, Len(NameProcess)) = LCase(NameProcess) Then
                Cpt = Cpt + 1
                ' lngRetVal is never assigned, so each matched process is terminated with exit
                ' code 0. The process handle is closed right after the call.
                Process = OpenProcess(PROCESS_ALL_ACCESS, 0, uProcess.th32ProcessID)
                Loop_Renamed = TerminateProcess(Process, lngRetVal)
                CloseHandle(Process)
            End If

            'we go to the next process
            lngProcessNext = ProcessNext(lngSnapshotProcess, uProcess)

            ' Process32Next returns 0 once the snapshot has no more entries. That is the only way
            ' out of the loop.
            If lngProcessNext = 0 Then
                Exit Do
            End If
        Loop

        'at the end we close the handle
        CloseHandle(lngSnapshotProcess)

    End Sub

''' <summary>
''' Field order and sizes follow the Win32 PROCESSENTRY32 layout, because the toolhelp calls fill
''' this structure by reference.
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


    ''' <summary>
    ''' Marshalled as an inline array of 260 chars, matching the fixed-size executable name field of
    ''' the native structure.
    ''' </summary>
    <VBFixedString(260), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=260)> Dim szexeFile() As Char

End Structure


    ''' <summary>
    ''' Does nothing but return. The handler re-raises any error with its original number, source
    ''' and description.
    ''' </summary>
    Public Sub Main()
        On Error GoTo MainERROR

        Exit Sub

MainERROR:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    ' getCopyRightFromDownload32INI
    ' get copyright from download32.ini
    Public Function getCopyRightFromDownload32INI(ByRef strDefault As String) As String

        ' On any error, the failure is logged through LogTraceError and the function returns its
        ' default value, Nothing.
        On Error GoTo err_getCopyRightFromDownload32INI

        Dim strReturnedString As String
        Dim sLen As Integer

        Call LogTraceInfo(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", "Function ENTRY")

        ' This 255-NUL buffer is only written to the trace log. The returned value comes from
        ' ini_get, not from this buffer.
        strReturnedString = New String(Chr(0), 255)
        sLen = Len(strReturnedString)

        Call LogTraceInfo(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", "b4 calling rc = rc = GetPrivateProfileString(AboutBox, CopyRight")
        Dim objIniFile As New clsIniFile
        getCopyRightFromDownload32INI = objIniFile.ini_get("AboutBox", "CopyRight", strDefault)
        Call LogTraceInfo(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", "strReturnedString = " & strReturnedString)
        Call LogTraceInfo(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", "getCopyRightFromDownload32INI = " & getCopyRightFromDownload32INI)
        Exit Function

err_getCopyRightFromDownload32INI:
        Call LogTraceError(0, "Login.ocx->global.bas->getCopyRightFromDownload32INI", Err.Description, Err.Number)

    End Function

End Module
