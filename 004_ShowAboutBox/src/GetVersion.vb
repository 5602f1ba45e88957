Option Strict Off
Option Explicit On
Imports Microsoft.Win32


Module GetVersion

#Region "Registry Enumeration"
    Public Const LVM_FIRST As Integer = &H1000
    ' Registry access constants
    Const READ_CONTROL As Integer = &H20000
    Const KEY_QUERY_VALUE As Integer = &H1
    Const KEY_SET_VALUE As Integer = &H2
    Const KEY_CREATE_SUB_KEY As Integer = &H4
    Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Const KEY_NOTIFY As Integer = &H10
    Const KEY_CREATE_LINK As Integer = &H20
    ''' <summary>
    ''' The flags are distinct bits, so adding them equals Or-ing them: &amp;H3F plus READ_CONTROL
    ''' gives &amp;H2003F.
    ''' </summary>
    Const KEY_ALL_ACCESS As Double = KEY_QUERY_VALUE + KEY_SET_VALUE + KEY_CREATE_SUB_KEY + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + READ_CONTROL
    Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Const ERROR_SUCCESS As Short = 0
    Const REG_SZ As Short = 1 ' Unicode nul terminated string
    Const REG_DWORD As Short = 4 ' 32-bit number

    ''' <summary>
    ''' Field order and the inline 128-character szCSDVersion must match the native layout, and
    ''' dwOSVersionInfoSize must hold the structure size before a call.
    ''' </summary>
    Public Structure OSVERSIONINFO
        Public dwOSVersionInfoSize As Integer
        Public dwMajorVersion As Integer
        Public dwMinorVersion As Integer
        Public dwBuildNumber As Integer
        Public dwPlatformId As Integer
        <VBFixedString(128), System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=128)> Public szCSDVersion() As Char
    End Structure


    ''' <summary>
    ''' Call Initialize before passing this to native code. VBFixedArray alone does not allocate
    ''' szCSDVersion, and ReDim to 127 gives the 128 bytes the layout expects.
    ''' </summary>
    Private Structure OSVERSIONINFOEX
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <VBFixedArray(127)> Dim szCSDVersion() As Byte
        Dim wServicePackMajor As Short
        Dim wServicePackMinor As Short
        Dim wSuiteMask As Short
        Dim wProductType As Byte
        Dim wReserved As Byte

        Sub Initialize()
            ReDim szCSDVersion(127)
        End Sub
    End Structure

    ''' <summary>
    ''' The address and mask fields are 32-bit Integers, so this layout matches only a 32-bit
    ''' process.
    ''' </summary>
    Private Structure SYSTEM_INFO
        Dim wProcessorArchitecture As Short
        Dim wReserved As Short
        Dim dwPageSize As Integer
        Dim lpMinimumApplicationAddress As Integer
        Dim lpMaximumApplicationAddress As Integer
        Dim dwActiveProcessorMask As Integer
        Dim dwNumberOfProcessors As Integer
        Dim dwProcessorType As Integer
        Dim dwAllocationGranularity As Integer
        Dim wProcessorLevel As Short
        Dim wProcessorRevision As Short
    End Structure

    ' VerQueryValue Constants
    Const VS_FFI_SIGNATURE As Integer = &HFEEF04BD
    Const VS_FFI_structure_versionSION As Integer = &H10000
    'structure Revu File Information Version
    Const VS_FFI_file_flagsMASK As Integer = &H3F&
    'working build flags
    Const VS_FF_DEBUG As Integer = &H1
    Const VS_FF_PRERELEASE As Integer = &H2
    Const VS_FF_PATCHED As Integer = &H4
    Const VS_FF_PRIVATEBUILD As Integer = &H8
    Const VS_FF_INFOINFERRED As Integer = &H10
    Const VS_FF_SPECIALBUILD As Integer = &H20
    Const VOS_UNKNOWN As Integer = &H0
    Const VOS_DOS As Integer = &H10000
    Const VOS_OS216 As Integer = &H20000
    Const VOS_OS232 As Integer = &H30000
    Const VOS_NT As Integer = &H40000
    Const VOS_DOS_WINDOWS16 As Integer = &H10001
    Const VOS_DOS_WINDOWS32 As Integer = &H10004
    Const VOS_OS216_PM16 As Integer = &H20002
    Const VOS_OS232_PM32 As Integer = &H30003
    Const VOS_NT_WINDOWS32 As Integer = &H40004
    Const VFT_UNKNOWN As Integer = &H0
    Const VFT_APP As Integer = &H1
    Const VFT_DLL As Integer = &H2
    Const VFT_DRV As Integer = &H3
    Const VFT_FONT As Integer = &H4
    Const VFT_VXD As Integer = &H5
    Const VFT_STATIC_LIB As Integer = &H7
    Const VFT2_UNKNOWN As Integer = &H0
    Const VFT2_DRV_PRINTER As Integer = &H1
    Const VFT2_DRV_KEYBOARD As Integer = &H2
    Const VFT2_DRV_LANGUAGE As Integer = &H3
    Const VFT2_DRV_DISPLAY As Integer = &H4
    Const VFT2_DRV_MOUSE As Integer = &H5
    Const VFT2_DRV_NETWORK As Integer = &H6
    Const VFT2_DRV_SYSTEM As Integer = &H7
    Const VFT2_DRV_INSTALLABLE As Integer = &H8
    Const VFT2_DRV_SOUND As Integer = &H9
    Const VFT2_DRV_COMM As Integer = &HA
    Const BUFSIZE As Integer = 80

    ' StartSysInfo Constants
    Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
    Const gREGVALSYSINFOLOC As String = "MSINFO"
    Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
    Const gREGVALSYSINFO As String = "PATH"
    ' API declarations
    Private Declare Function lstrcpy Lib "kernel32" Alias "lstrcpyA" (ByVal lpString1 As String, ByVal lpString2 As Integer) As Integer
    ''' <summary>
    ''' The A aliases take and return ANSI strings, so names are converted to the system code page
    ''' on the way in.
    ''' </summary>
    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Private Declare Function GetFileVersionInfo Lib "Version.dll" Alias "GetFileVersionInfoA" (ByVal lptstrFilename As String, ByVal dwhandle As Integer, ByVal dwlen As Integer, ByRef lpData As Byte) As Integer
    Private Declare Function GetFileVersionInfoSize Lib "Version.dll" Alias "GetFileVersionInfoSizeA" (ByVal lptstrFilename As String, ByRef lpdwHandle As Integer) As Integer
    Private Declare Function VerQueryValue Lib "Version.dll" Alias "VerQueryValueA" (ByRef pBlock As Byte, ByVal lpSubBlock As String, ByRef lplpBuffer As Integer, ByRef puLen As Integer) As Integer
	''' <summary>
	''' Source is a raw address passed by value, such as the pointer VerQueryValue returns.
	''' </summary>
	Private Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef dest As Byte, ByVal Source As Integer, ByVal length As Integer)

#End Region

#Region "API - Directories"


	Structure FILEINFO
		Dim CompanyName As String
		Dim FileDescription As String
		Dim FileVersion As String
		Dim InternalName As String
		Dim LegalCopyright As String
		Dim OriginalFileName As String
		Dim ProductName As String
		Dim ProductVersion As String
		Dim Comments As String
		Dim VersionComments As String
	End Structure

	''' <summary>
	''' Values start at 1, so a variable left at 0 matches neither member.
	''' </summary>
	Enum VerisonReturnValue
		eOK = 1
		eNoVersion = 2
	End Enum

	Structure VersionInformationType
		Dim FileVersion As String
		Dim ProductVersion As String
	End Structure

    ''' <summary>
    ''' Returns file names without their path for entries matching DirPath. Folders are excluded
    ''' because Directory is not among the attributes.
    ''' </summary>
    Function AllFiles(ByVal DirPath As String) As String()

        On Error GoTo AllFilesError

        'This function simply goes through the directory that was passed in
        'it returns all the FILES (not directories)
        'Add a \ to the end of you call to ensure that you don't allow access to the root of drives

        Dim lngCount As Integer
        ' With no match this single element is never set, so the result has one unset entry rather
        ' than being empty.
        Dim sAllFiles(0) As String
        Dim sTemp As String

        lngCount = 0

        ' The folder and the pattern match names without regard to case, as Dir does on Windows.
        Dim strPattern As String = LCase(IO.Path.GetFileName(DirPath.Replace("\", "/")))
        Dim strFolder As String = IO.Path.GetDirectoryName(DirPath.Replace("\", "/"))
        For Each sTemp In IO.Directory.GetDirectories(IO.Path.GetDirectoryName(strFolder))
            If String.Compare(IO.Path.GetFileName(sTemp), IO.Path.GetFileName(strFolder), True) = 0 Then strFolder = sTemp
        Next
        For Each sTemp In IO.Directory.GetFiles(strFolder)
            sTemp = IO.Path.GetFileName(sTemp)
            If LCase(sTemp) Like strPattern Then
                ' sAllFiles(0) is filled first; each later name goes to UBound + 1.
                lngCount = CInt(IIf(sAllFiles(0) = "", 0, UBound(sAllFiles) + 1))
                ReDim Preserve sAllFiles(lngCount)
                sAllFiles(lngCount) = sTemp
            End If
        Next
        AllFiles = Compatibility.VB6.CopyArray(sAllFiles)
        Exit Function

' On error the function returns Nothing instead of an array.
AllFilesError:

    End Function

    ''' <summary>
    ''' Looks first for a full program path under Shared Tools\MSINFO, then for a folder under
    ''' Shared Tools Location, and on Vista for system32 under the Windows folder. Any failure ends
    ''' in the same message box.
    ''' </summary>
    Sub StartSysInfo()
        On Error GoTo SysInfoErr

        Dim rc As Integer
        Dim SysInfoPath As String

        ' Try To Get System Info Program Path\Name From Registry...
        SysInfoPath = My.Computer.Registry.LocalMachine.OpenSubKey(gREGKEYSYSINFO)?.GetValue(gREGVALSYSINFO)

        ' Try To Get System Info Program Path Only From Registry...
        If SysInfoPath = vbNullString Then
            SysInfoPath = My.Computer.Registry.LocalMachine.OpenSubKey(gREGKEYSYSINFOLOC)?.GetValue(gREGVALSYSINFOLOC)
        End If

        ' Validate Existance Of Known 32 Bit File Version
        If SysInfoPath <> vbNullString Then
            ' A folder gets MSINFO32.EXE appended when that file exists in it. A value that is
            ' already the full program path fails this test and is used unchanged.
            If Dir(SysInfoPath & "\" & "MSINFO32.EXE") <> "" Then
                SysInfoPath = SysInfoPath & "\" & "MSINFO32.EXE"
                ' Error - File can not be found...
            Else
                'Error Handling
            End If
            ' Error - Registry Entry can not be found...
        Else
            ' Therefore ... part of the windows directory on vista,
            'if it is VISTA OS
            ' this should fix the problem in VISTA
            Dim oWinInfo As New SystemUtilityDNET.ClsWindowsInfo

            ' Other Windows versions leave the path empty, which leads to the message below.
            If (oWinInfo.isVista) Then
                Dim tempFileLoc As String
                tempFileLoc = GetTheWindowsDirectory()
                SysInfoPath = tempFileLoc & "\system32\msinfo32.exe"
            End If
            If Not (oWinInfo Is Nothing) Then
                oWinInfo = Nothing
            End If
            'Error - Registry Entry can not be found...
        End If

        If SysInfoPath = vbNullString Then GoTo SysInfoErr

        ' Start The SysInfo Program Synchronously
        rc = Shell(SysInfoPath, AppWinStyle.NormalFocus)
        ' Leaves before the handler so a successful start shows no message.
        Exit Sub
SysInfoErr:
        'Error Handling

		MsgBox(Internationalization.I18N(1, "Unable to display System Information !"), MsgBoxStyle.Information)
	End Sub

	''' <summary>
	''' Fills only Comments, FileVersion and ProductVersion; the other FILEINFO fields keep what the
	''' caller passed in. Returns eOK when the file has version data (FileVersionInfo), even if
	''' some strings are missing, which then stay vbNullString.
	''' </summary>
	Function GetFileVersionInformation(ByRef pstrFieName As String, ByRef tFileInfo As FILEINFO) As VerisonReturnValue
		On Error GoTo LocalError
		Dim sFilebuffer() As Byte
		Dim uFullFilePath As String
		Dim sOriginalFilePath As String
		Dim lInputLength, lInputHandle As Integer
		Dim lReturn As Integer
		Dim lOutputHandle As Integer
		Dim sRetValue As String
		Dim sTemp As String
		Dim iTemp As Integer
		Dim lifitrans As Integer
		Dim s As String
		Dim b() As Byte

		' Every early exit returns eNoVersion; eOK is set only after all lookups have run.
		GetFileVersionInformation = VerisonReturnValue.eNoVersion

		' Set The Default Settings For The Version Info Return Data
		tFileInfo.FileVersion = vbNullString
		tFileInfo.Comments = vbNullString
		tFileInfo.ProductVersion = vbNullString

		' The file's version resource, read through FileVersionInfo; a file without one keeps eNoVersion.
		Dim info As FileVersionInfo = FileVersionInfo.GetVersionInfo(pstrFieName)
		If info.FileVersion Is Nothing And info.ProductVersion Is Nothing Then Exit Function
		tFileInfo.Comments = info.Comments
		tFileInfo.FileVersion = info.FileVersion
		tFileInfo.ProductVersion = info.ProductVersion
		GetFileVersionInformation = VerisonReturnValue.eOK
		' Leaves before the handler. An error anywhere jumps to LocalError, which returns quietly
		' with eNoVersion and whatever fields were already filled.
		Exit Function
LocalError:

	End Function

    ''' <summary>
    ''' GetWindowsDirectory returns the length copied without the trailing nul, so for C:\Windows it
    ''' returns 10 and Left drops the padding. A failure returns 0 and gives an empty string.
    ''' </summary>
    Function GetTheWindowsDirectory() As String
        Dim sBuff As String

        sBuff = Space(250)
        Dim lRet As Integer
        lRet = GetWindowsDirectory(sBuff, 250)
        sBuff = Left(sBuff, lRet)
        GetTheWindowsDirectory = sBuff
    End Function

#End Region

End Module
