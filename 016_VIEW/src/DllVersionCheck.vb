' Finds the copy of a DLL that Windows would load and, if that copy is on drive C or in the
' Windows, system or application directory, renames it to a WDL backup. It then copies a fresh DLL
' from a dll folder beside the program into the system directory. GetFullPath and Rename_Old_Dll
' both call OpenFile with OF_EXIST, which fills an OFSTRUCT with the resolved, null-terminated
' path. init only reads the command line. Failures are reported through message boxes rather than
' raised to the caller.
Option Strict Off
Option Explicit On
Module DllVersionCheck
    ''' <summary>
    ''' Fixed layout matching the Win32 OFSTRUCT: a one-byte length, a fixed-disk flag, a 16-bit
    ''' error code, four reserved bytes and a 128-character path, which is the size OFS_MAXPATHNAME
    ''' gives.
    ''' </summary>
    Public Structure OF_STRUCTURE
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Public cBytes() As Char
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1)> Public fFixedDisk() As Char
        Dim nErrCode As Short
        <VBFixedString(4), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=4)> Public reserved() As Char
        <VBFixedString(128), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=128)> Public szPathName() As Char
    End Structure
    ''' <summary>
    ''' Version-resource header followed by the fixed file information, where each version number is
    ''' split into a most-significant and a least-significant 32-bit half.
    ''' </summary>
    Public Structure vs_fixedfileinfo
        Dim wTolLen As Short
        Dim wValLen As Short
        <VBFixedString(16), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=16)> Public szsig() As Char
        Dim dwSignature As Integer
        Dim dwStrucVersion As Integer
        Dim dwfileVersionMS As Integer
        Dim dwfileVersionLS As Integer
        Dim dwProductVersionMS As Integer
        Dim dwProductVersionLS As Integer
        Dim dwFileFlagsMask As Integer
        Dim dwFileFlags As Integer
        Dim dwFileOS As Integer
        Dim dwFileType As Integer
        Dim dwFileSubtype As Integer
        Dim dwFileDateMS As Integer
        Dim dwFileDateLS As Integer
    End Structure
    Public Structure fBuffer
       <VBFixedString(1024), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=1024)> Public item() As Char
    End Structure
    ''' <summary>
    ''' These are ANSI entry points, so strings are marshaled as single-byte text; the two directory
    ''' calls return the count of characters written into the caller's buffer.
    ''' </summary>
    Public Declare Function GetFileVersionInfoSize Lib "version.dll" Alias "GetFileVersionInfoSizeA" (ByVal lptstrFilename As String, ByRef lpdwHandle As Integer) As Integer

    Public Declare Function GetFileVersionInfo Lib "Version" Alias "GetFileVersionInfoA" (ByVal FileName As String, ByVal dwHandle As Integer, ByVal cbBuff As Integer, ByVal lpvData As String) As Integer

    Public Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Public Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    ''' <summary>
    ''' Returns the full path OpenFile resolves for FileName, or FileName followed by " NOT FOUND"
    ''' when OpenFile fails; on any runtime error it shows a message box and returns without a value
    ''' set.
    ''' </summary>
    Function GetFullPath(ByRef FileName As String) As String

        On Error GoTo FULL_ERR_HANDLER
        Dim status As ApiDecs.OFSTRUCT
        Dim retval As Short
        Dim length As Short


        retval = OpenFile(FileName, status, OF_EXIST)

        If retval = FILE_NOT_FOUND Then
            GetFullPath = FileName & " NOT FOUND"
        Else
            ' szPathName is null-terminated, so the first vbNullChar position minus one is the
            ' path length; the bytes are decoded with the system ANSI code page.
            length = InStr(System.Text.Encoding.Default.GetString(status.szPathName), vbNullChar)
            GetFullPath = Left(System.Text.Encoding.Default.GetString(status.szPathName), length - 1)
        End If
FULL_NORMAL_EXIT:
        Exit Function
FULL_ERR_HANDLER:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "GetFullPath")
        End Select
        Resume FULL_NORMAL_EXIT

    End Function


    ''' <summary>
    ''' Always yields True (-1 in a Short), whether it exits early on /NOVER (matched
    ''' case-insensitively), finishes normally, or passes through the error handler, which resumes
    ''' at the normal exit.
    ''' </summary>
    Function init() As Short

        On Error GoTo init_ERR_HANDLER

        Dim ret_val As Short
        ret_val = True
        Dim rename_dll As Short
        rename_dll = False

        If InStr(1, Command(), "/NOVER", CompareMethod.Text) <> 0 Then
            init = ret_val
            Exit Function
        End If
        If InStr(1, Command(), "/NEWER_DLL", CompareMethod.Text) <> 0 Then
            rename_dll = True
        End If
        If gODBC Then
        End If

init_NORMAL_EXIT:
        On Error Resume Next
        init = ret_val
        Exit Function
init_ERR_HANDLER:
        pseudoMsgBox(ErrorToString, 0, "", 1)
        Resume init_NORMAL_EXIT

    End Function
    Private Const MB_OKCANCEL As Short = 1
    Private Const mb_iconstop As Short = 16
    Private Const mb_iconinformation As Short = 64
    Private Const IDCANCEL As Short = 2
    Public Const OFS_MAXPATHNAME As Short = 128
    Private Const OF_EXIST As Integer = &H4000
    Public Declare Function OpenFile Lib "kernel32" (ByVal lpFileName As String, ByRef lpReOpenBuff As ApiDecs.OFSTRUCT, ByVal wstyle As Short) As Short
    ''' <summary>
    ''' OpenFile returns -1 (HFILE_ERROR) when it cannot find or open the file.
    ''' </summary>
    Private Const FILE_NOT_FOUND As Short = -1

    ''' <summary>
    ''' Returns True only after the new DLL is copied; it returns FALSE_Renamed if the user cancels
    ''' the backup prompt or if any error occurs.
    ''' </summary>
    Function Rename_Old_Dll(ByRef dll As String) As Short

        On Error GoTo rename_err_handler

        ' ASSUMES FOR ERROR REASONS THE FULL PATH OF FIXEDOS.DLL IS MOST LIKELY
        ' \PANELPROGS\UTIL AND NOT \WINNT\SYSTEM32
        Static ssystem32_path As String
        Static swindows_path As String
        Dim buff_len As Short
        Dim tmp_buff As String
        Dim retval As Short
        Dim status As ApiDecs.OFSTRUCT
        Dim length As Short
        Dim tmp_path As String
        Dim tmp_file As Short
        Dim path As String

        Dim save_fp As String
        Dim path_scanner As Short
        Dim path_start As Short
        Dim Response As Short
        Rename_Old_Dll = ApiDecs.FALSE_Renamed
        Dim new_full_path As String
        Dim old_full_path As String
        Dim screreen_code As Short

        ' The system and Windows directories are looked up once per process into Static variables,
        ' upper-cased with a trailing backslash so they compare directly with tmp_path.
        If ssystem32_path = "" Then
            tmp_buff = New String(Chr(0), 255)
            ' Left trims the 255-character buffer to the character count the API returns, dropping
            ' the trailing nulls.
            buff_len = GetSystemDirectory(tmp_buff, Len(tmp_buff))
            ssystem32_path = UCase$(Left(tmp_buff, buff_len) & "\")
        End If
        If swindows_path = "" Then
            tmp_buff = New String(Chr(0), 255)
            buff_len = GetWindowsDirectory(tmp_buff, Len(tmp_buff))
            swindows_path = UCase$(Left(tmp_buff, buff_len) & "\")
        End If

        retval = OpenFile(dll, status, OF_EXIST)
        If retval = FILE_NOT_FOUND Then
            path = ""
        Else
            length = InStr(System.Text.Encoding.Default.GetString(status.szPathName), vbNullChar)  ' CURRENT FULL PATH INCLUDES NAME
            path = Left(System.Text.Encoding.Default.GetString(status.szPathName), length - 1)  ' EXTRACT THE PATH FROM THE NAME
        End If
        ' When the DLL is not found, path stays empty and the backup is skipped, but the copy
        ' below still runs.
        If Len(path) <> 0 Then
            path_scanner = InStr(path, "\")
            ' Leaves path_start at the last backslash; for C:\WINNT\SYSTEM32\X.DLL it stops at 18,
            ' so tmp_path becomes C:\WINNT\SYSTEM32\.
            While path_scanner > 0
                path_start = path_scanner
                path_scanner = InStr(path_scanner + 1, path, "\") ' LOOP UNTIL LAST DIRECTORY SEPARATOR IN FULL PATH/NAME
            End While
            tmp_path = UCase(Left(path, path_start))   ' JUST THE DIRECTORY PATH NOW
            ' Only copies on drive C or in the Windows, system or application directory are backed
            ' up; Select Case compares case-sensitively, which is why every side is upper-cased.
            If Left(tmp_path, 2) = "C:" Then
                screreen_code = True
            Else
                Select Case tmp_path
                    Case swindows_path, ssystem32_path, UCase(My.Application.Info.DirectoryPath) & "\"
                        screreen_code = True
                End Select
            End If
            If screreen_code <> 0 Then
                ' The backup name keeps the DLL name up to and including its first dot, then adds
                ' WDL, so abc.dll becomes ABC.WDL in the same directory; a name without a dot
                ' gives just WDL.
                tmp_file = InStr(dll, ".")
                save_fp = UCase(Left(dll, tmp_file))
                old_full_path = tmp_path & save_fp & "WDL"
                Response = MsgBox( _
                  I18N(476, "An older version of ") & dll & I18N(477, " has been found on your system") & vbCr & I18N(478, "Compass is renaming this old file to ") & old_full_path & vbCr & I18N(479, "and will copy the newer version into your system directory"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Rename_Old_Dll")
                If Response = MsgBoxResult.Cancel Then
                    Exit Function
                End If
                ' Any earlier backup is deleted first, because Rename fails when the target
                ' already exists.
                If vbFileExists(old_full_path) Then
                    Kill(old_full_path)
                End If
                Rename(path, old_full_path)
            End If
        End If

        ' In development mode, or in that one working directory, the source root comes from the
        ' programs/exepath command-line option. Otherwise it is the application directory with a
        ' trailing backslash.
        If develop Or My.Application.Info.DirectoryPath = "C:\WORKDIR\DL\SHELL" Then
            new_full_path = get_command_line_option("programs", "exepath", My.Application.Info.DirectoryPath & "\", "\")
        Else
            new_full_path = My.Application.Info.DirectoryPath & "\"
        End If

        tmp_buff = new_full_path & "..\dll\" & dll

        ' The source is a dll folder that is a sibling of the program directory, and FileCopy
        ' overwrites any same-named file in the system directory.
        FileCopy(tmp_buff, ssystem32_path & (dll))

        Rename_Old_Dll = True


rename_NORMAL_EXIT:

        Exit Function
rename_err_handler:
        ' Error 55 is the runtime's file-already-open error and 53 is file-not-found, where
        ' tmp_buff holds the source path once the copy step is reached; every branch ends with a
        ' FALSE_Renamed result.
        Select Case Err.Number

            Case 55
                pseudoMsgBox( _
              I18N(480, "Compass cannot make a backup copy an open file") & vbCr & I18N(481, "A newer copy of ") & dll & I18N(482, " is necessary to run Compass") _
            & vbCr & I18N(483, "Please close out of all other Windows Applications so a newer revision of this file can be copied") _
            & vbCr & I18N(484, "A backup of this file will be maintained"), MB_ICONINFORMATION, "Rename_Old_Dll", 1)
            Case 53
                pseudoMsgBox(Err.Number & vbCr & ErrorToString() & vbCr & tmp_buff, MB_ICONSTOP, "Rename_Old_Dll", 1)
            Case Else
                pseudoMsgBox(Err.Number & vbCr & ErrorToString(), MB_ICONSTOP, "Rename_Old_Dll", 1)
        End Select
        Rename_Old_Dll = ApiDecs.FALSE_Renamed
        Resume rename_NORMAL_EXIT
        Resume


    End Function
End Module
