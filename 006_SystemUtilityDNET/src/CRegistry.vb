' Wraps the Windows registry for a settable root and key path, using ANSI advapi32 calls through
' Declare alongside the managed Microsoft.Win32 Registry class, and passes connection-string work
' on to an ODBCUtil object. The root and key properties choose the target. OpenKey or CreateEx
' then place one native handle in m_lOpenKey, which CloseKey releases, and most calls open, act
' and close in that order. GetKeyInfo, run by Refresh and DeleteValue, caches string values and
' subkey names in arrays that the count properties, GetName and GetSubKey read later without
' touching the registry.
Option Strict Off
Option Explicit On 
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

''' <summary>
''' The ProgId lets COM clients create the class by that name; the constructor then targets
''' HKEY_LOCAL_MACHINE with autocreation on.
''' </summary>
<ProgId("CRegistry_NET.CRegistry")> _
Public Class CRegistry

    ''' <summary>
    ''' Root handle value, one of RootValues or another predefined Win32 handle; a value of 0 makes
    ''' OpenKey refuse to open anything.
    ''' </summary>
    Private m_varRoot As Integer
    ''' <summary>
    ''' Key path relative to the root. Create appends to it, and DeleteKeyAdv extends it for each
    ''' recursive call and restores it afterwards.
    ''' </summary>
    Private m_varKey As String
    Private m_varAutoCreate As Boolean
    Private m_varDefault As String
    Private m_varSubKeyCount As Short
    ''' <summary>
    ''' Access mask GetKeyInfo uses when it opens an existing key; the constructor sets it to
    ''' KEY_ALL_ACCESS.
    ''' </summary>
    Private m_lAccessType As Integer
    Private m_iSubKeyCount As Short
    ''' <summary>
    ''' Managed key used only inside GetValue and SetValue, and closed again before either returns
    ''' normally.
    ''' </summary>
    Private m_regKey As RegistryKey
    ''' <summary>
    ''' Number of REG_SZ and REG_MULTI_SZ values that the last GetKeyInfo stored in m_aStringData.
    ''' </summary>
    Private m_nKeyNamesCnt As Short
    ''' <summary>
    ''' The single native handle shared by OpenKey, CreateEx, GetKeyInfo and DeleteValue; 0 means
    ''' none is open, and CloseKey resets it to 0.
    ''' </summary>
    Private m_lOpenKey As Integer
    ''' <summary>
    ''' Cached values from GetKeyInfo: row 0 holds the names and row 1 the data, one column per
    ''' string value, filled from column 0.
    ''' </summary>
    Private m_aStringData(,) As String
    ''' <summary>
    ''' Cached subkey names from GetKeyInfo, stored from index 1; index 0 stays empty, which is why
    ''' GetSubKey adds one to its argument.
    ''' </summary>
    Private m_aSubKeyData() As String

    'Error Constants
    Public Enum RegErrors
        ''' <summary>
        ''' These codes are raised through Err.Raise with vbObjectError (-2147221504) as the base,
        ''' so each one is that base plus 513 to 521.
        ''' </summary>
        REG_ERROR_OPEN_FAIL = vbObjectError + 513       '-2147220991
        REG_ERROR_CLOSE_FAIL = vbObjectError + 514      '-2147220990
        REG_ERROR_CREATE_FAIL = vbObjectError + 515     '-2147220989
        REG_ERROR_READ_FAIL = vbObjectError + 516       '-2147220988
        REG_ERROR_NOKEY = vbObjectError + 517           '-2147220987
        REG_ERROR_NOSUBKEY = vbObjectError + 518        '-2147220986
        REG_ERROR_NOLETPROPERTY = vbObjectError + 519   '-2147220985
        REG_ERROR_BINARY_DATA = vbObjectError + 520     '-2147220984
        REG_ERROR_UNKNOWN = vbObjectError + 521         '-2147220983
    End Enum

    'Enumeration of Registry Data Types
    Public Enum RegTypes
        ''' <summary>
        ''' The values match the Win32 REG_* type codes, so the lType returned by the enumeration
        ''' calls can be compared with them directly; RegDword and RegDwordLittleEndian share 4.
        ''' </summary>
        RegNonee = 0                  ' No value type
        RegSz = 1                       ' Unicode nul terminated string
        RegExpandSz = 2                 ' Unicode nul terminated string
        ' (with environment variable references)
        RegBinary = 3                   ' Free form binary
        RegDword = 4                    ' 32-bit number
        RegDwordLittleEndian = 4        ' 32-bit number (same as REG_DWORD)
        RegDwordBigEndian = 5           ' 32-bit number
        RegLink = 6                     ' Symbolic Link (unicode)
        RegMultiSz = 7                  ' Multiple Unicode strings
        RegResourceList = 8             ' Resource list in the resource map
        RegFulResourceDesc = 9          ' Resource list in the hardware description
    End Enum

    Public Enum RootValues
        ''' <summary>
        ''' Predefined Win32 root handles. As a signed Integer, &amp;H80000002 is -2147483646, which
        ''' is the form RegKeyOpen expects when the root arrives as text.
        ''' </summary>
        HkeyClassRoot = &H80000000
        HkeyCurrentUser = &H80000001
        HkeyLocalMachine = &H80000002
        HkeyUsers = &H80000003
        HkeyCurrentConfig = &H80000005
        HkeyDynData = &H80000006
    End Enum

    '---------------------------------------------------------------------------
    ' Win32 types (Because we're a VB person, we'll use ByVal Members for the swine types)
    '    Constants borrowed from winreg.h
    '---------------------------------------------------------------------------
    Private Const HKEY_PERFORMANCE_DATA = &H80000004
    Private Const MAX_PATH As Short = 256        ' Maximum length of registry string
    Private Const SYNCHRONIZE As Integer = &H100000

    Private Const KEY_CREATE_LINK As Integer = &H20
    Private Const KEY_CREATE_SUB_KEY As Integer = &H4
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Private Const KEY_NOTIFY As Integer = &H10
    Private Const KEY_QUERY_VALUE As Integer = &H1
    ''' <summary>
    ''' Evaluates to &amp;H20019: &amp;H20000 Or 1 Or 8 Or &amp;H10, with the SYNCHRONIZE bit masked
    ''' off. EnumRegistryValuesEx opens keys with this read-only mask.
    ''' </summary>
    Private Const KEY_READ As Integer = (STANDARD_RIGHTS_READ Or KEY_QUERY_VALUE Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY) And (Not SYNCHRONIZE)  ' <<DNET
    Private Const KEY_SET_VALUE As Integer = &H2
    Private Const KEY_WRITE As Boolean = True       ' <<DNET

    Private Const REG_OPTION_NON_VOLATILE As Short = 0
    Private Const REG_OPTION_VOLATILE As Integer = &H1

    Private Const REG_CREATED_NEW_KEY As Integer = &H1
    Private Const REG_OPENED_EXISTING_KEY As Integer = &H2

    Private Const SPECIFIC_RIGHTS_ALL As Integer = &HFFFF

    Private Const STANDARD_RIGHTS_READ As Integer = &H20000
    Private Const STANDARD_RIGHTS_WRITE As Integer = &H20000
    Private Const STANDARD_RIGHTS_EXECUTE As Integer = &H20000
    Private Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
    ''' <summary>
    ''' Evaluates to &amp;HF003F: &amp;H1F0000 combined with the six key rights (&amp;H3F), then
    ''' with the &amp;H100000 SYNCHRONIZE bit cleared.
    ''' </summary>
    Private Const KEY_ALL_ACCESS As Integer = (STANDARD_RIGHTS_ALL Or KEY_QUERY_VALUE Or KEY_SET_VALUE Or KEY_CREATE_SUB_KEY Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY Or KEY_CREATE_LINK) And (Not SYNCHRONIZE)  ' <<DNET
    Private Const STANDARD_RIGHTS_ALL As Integer = &H1F0000

    ' Standard Registry Errors.
    Private Const ERROR_SUCCESS As Short = 0
    Private Const ERROR_ACCESS_DENIED As Short = 5
    ''' <summary>
    ''' ERROR_NO_MORE_ITEMS ends the enumeration loops here. ERROR_MORE_DATA means the buffer was
    ''' too small, and the size argument then holds the length that is needed.
    ''' </summary>
    Private Const ERROR_NO_MORE_ITEMS As Short = 259
    Private Const ERROR_MORE_DATA As Short = 234
    Private Const ERROR_INVALID_PARAMETER As Short = 87

    ' Undocumented but returned when value is missing.
    Private Const REG_VALUE_NOT_SET As Short = 2

    ' Standard Registry Types
    Private Const REG_SZ As Short = 1
    Private Const REG_EXPAND_SZ As Short = 2
    Private Const REG_BINARY As Short = 3
    Private Const REG_DWORD As Short = 4
    Private Const REG_MULTI_SZ As Short = 7

    ' DNET API Calls
    Private Declare Function RegQueryInfoKey Lib "advapi32" Alias "RegQueryInfoKeyA" (ByVal hKey As Integer, ByVal lpClass As String, ByRef lpcbClass As Integer, ByVal lpReserved As Integer, ByRef lpcSubKeys As Integer, ByRef lpcbMaxSubKeyLen As Integer, ByRef lpcbMaxClassLen As Integer, ByRef lpcValues As Integer, ByRef lpcbMaxValueNameLen As Integer, ByRef lpcbMaxValueLen As Integer, ByRef lpcbSecurityDescriptor As Integer, ByRef lpftlLastWriteTime As CRegistry.FILETIME) As Integer
    ''' <summary>
    ''' The A aliases are the ANSI entry points, so String arguments marshal as ANSI text, and ByVal
    ''' String buffers must be preallocated (with vbNullChar or spaces) for the API to write into
    ''' them.
    ''' </summary>
    Private Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegSetValueEx Lib "advapi32" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal szData As String, ByVal cbData As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer
    Private Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal szData As String, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegCreateKeyEx Lib "advapi32" Alias "RegCreateKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer
    Private Declare Function RegEnumKeyEx Lib "advapi32.dll" Alias "RegEnumKeyExA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpName As String, ByRef lpcbName As Integer, ByVal lpReserved As Integer, ByVal lpClass As String, ByRef lpcbClass As Integer, ByRef lpftLastWriteTime As FILETIME) As Integer
    Private Declare Function RegEnumKey Lib "advapi32.dll" Alias "RegEnumKeyA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpName As String, ByVal cbName As Integer) As Integer
    ''' <summary>
    ''' RegEnumValue is declared three times on the same entry point so that lpData can be passed as
    ''' a bare Integer, as a String, or as the first element of a Byte array.
    ''' </summary>
    Private Declare Function RegEnumValue Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As Integer, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegEnumValueStr Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegEnumValueBytes Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Byte, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegDeleteKey Lib "advapi32.dll" Alias "RegDeleteKeyA" (ByVal hKey As Integer, ByVal lpSubKey As String) As Integer
    Private Declare Function RegDeleteValue Lib "advapi32.dll" Alias "RegDeleteValueA" (ByVal hKey As Integer, ByVal lpValueName As String) As Integer
    Private Declare Function GetWinPlatform Lib "VB5STKIT.DLL" () As Integer
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef dest As Object, ByRef source As Byte, ByVal numBytes As Integer)


    ' Win32 Type Definitions used with Declared Functions
    Private Structure FILETIME
        ''' <summary>
        ''' The two 32-bit halves of a 64-bit Win32 file time, needed here only as an output buffer
        ''' for the enumeration and query calls.
        ''' </summary>
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    ''' <summary>
    ''' Passed to RegCreateKeyEx with every field left at zero.
    ''' </summary>
    Private Structure SECURITY_ATTRIBUTES
        Dim nLength As Integer
        Dim lpSecurityDescriptor As Integer
        Dim bInheritHandle As Integer
    End Structure

    ''' <summary>
    ''' Asks ODBCUtil.ReadConnectionEx for a connection, using the given form handle. Any exception
    ''' is shown in a message box, and the function then returns an empty string.
    ''' </summary>
    Public Function GetSqlPath(ByVal frmhandle As Integer) As String
        Dim Result As String = ""
        Try
            Dim Inifile As New clsIniFile

            Inifile = New clsIniFile
            Dim objodbc As New ODBCUtil.ODBCUtil
            Result = objodbc.ReadConnectionEx(frmhandle)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        GetSqlPath = Result
    End Function

    ''' <summary>
    ''' Hands the connection string to ODBCUtil.WriteConnectionEx. Failures are shown in a message
    ''' box instead of being thrown to the caller.
    ''' </summary>
    Public Sub WriteDSNtoOdbc(ByVal StrSqlConn As String)
        Try
            Dim Inifile As New clsIniFile
            Inifile = New clsIniFile

            Dim objodbc As New ODBCUtil.ODBCUtil

            objodbc.WriteConnectionEx(StrSqlConn)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the folder path and DSN text to ODBCUtil.WriteConnection, showing any exception in a
    ''' message box instead of raising it.
    ''' </summary>
    Public Sub ChangeDSN(ByVal strFolderPath As String, ByVal strDSNwithServer As String)

        Try
            Dim objodbc As New ODBCUtil.ODBCUtil
            objodbc.WriteConnection(strFolderPath, strDSNwithServer)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    '#############################################################################
    ' Internal Assistant Functions that handle repetitive tasks.
    '   advanced way of deleting a key and any sub keys below it.
    '#############################################################################
    Private Function DeleteKeyAdv(ByRef sKey As String) As Integer
        Dim lKey As Integer
        Dim lEnumKey As Integer
        Dim vFT As FILETIME
        Dim lRetVal As Integer
        Dim sSubKey As String
        Dim lLen As Integer
        Dim sKeyA As String
        Dim sSub As String       ' String Holder
        Dim sChildKey As String
        Dim iKL As Integer       ' Key Index

        ' Deletes the named child of m_varKey after recursively deleting everything under it,
        ' because RegDeleteKey removes only a key that has no subkeys. sKeyA saves the current
        ' path so it can be restored after each recursive call.
        sKeyA = m_varKey
        ' Stays -1 when the key cannot be opened. Otherwise it ends up as the RegDeleteKey result
        ' for this key.
        lRetVal = -1
        sSubKey = m_varKey + "\" + sKey
        If ERROR_SUCCESS = RegOpenKeyEx(m_varRoot, sSubKey, 0, KEY_ALL_ACCESS, lKey) Then
            ' iKL advances only past a child that could not be deleted: each pass deletes the
            ' child at index iKL, so the next pass finds the child that followed it.
            iKL = 0
            Do
                lLen = 255
                sSub = New String(vbNullChar, lLen)
                ' Example, deleting A with children B and C: index 0 yields B, which is deleted,
                ' so index 0 then yields C. Once C is gone, ERROR_NO_MORE_ITEMS arrives and A
                ' itself is deleted from its parent.
                lEnumKey = RegEnumKeyEx(lKey, iKL, sSub, lLen, 0, 0, 0, vFT)
                If lEnumKey = ERROR_NO_MORE_ITEMS Then
                    ' The handle on the key itself is closed before its parent is opened, and
                    ' RegDeleteKey then removes sKey through that parent handle.
                    RegCloseKey(lKey)
                    If ERROR_SUCCESS = RegOpenKeyEx(m_varRoot, m_varKey, 0, KEY_ALL_ACCESS, lKey) Then
                        lRetVal = RegDeleteKey(lKey, sKey)
                    End If
                Else
                    ' The recursive call resolves its argument against m_varKey, so the path is
                    ' extended to this key before the call and put back right after it.
                    m_varKey = m_varKey + "\" + sKey
                    ' lLen now holds the returned name length without the terminator, so Left cuts
                    ' off the null padding.
                    sChildKey = Left(sSub, lLen)
                    lRetVal = DeleteKeyAdv(sChildKey)
                    m_varKey = sKeyA
                    ' A child that could not be deleted is skipped by moving to the next index;
                    ' otherwise the same index would return it again forever.
                    If lRetVal <> ERROR_SUCCESS Then iKL = iKL + 1
                End If
            Loop Until lEnumKey = ERROR_NO_MORE_ITEMS
            ' Closes the handle last stored in lKey, which after the final pass is the parent
            ' opened for the delete.
            RegCloseKey(lKey)
        End If

        DeleteKeyAdv = lRetVal

    End Function

    '==================================================
    Public Function DeleteValue(ByRef sValue As String) As Boolean
        ' Removes a value from the current key, then rebuilds the cached value and subkey lists.
        ' Any error raised on the way, including one from GetKeyInfo after a successful delete,
        ' makes the function return False.
        On Error GoTo Er
        Dim lRetVal As Integer
        DeleteValue = False
        ' OpenKey leaves the handle in m_lOpenKey, creating the key first while AutoCreate is on.
        OpenKey()
        lRetVal = RegDeleteValue(m_lOpenKey, sValue)
        If lRetVal = ERROR_SUCCESS Then
            DeleteValue = True
        End If
        CloseKey()
        GetKeyInfo()
        Exit Function
Er:
        DeleteValue = False

    End Function

    '==================================================
    Public Function GetName(ByVal iRequest As Short) As String
        ' Bounds are checked against the second dimension, the value columns; an index out of
        ' range yields an empty string instead of an error. Row 0 of the chosen column holds the
        ' value name.
        If iRequest >= LBound(m_aStringData, 2) And iRequest <= UBound(m_aStringData, 2) Then
            GetName = m_aStringData(0, iRequest)
        Else
            GetName = ""
        End If
    End Function
    '==================================================
    Public Function GetSubKey(ByRef iIndex As Short) As String
        ' Index 0 of the array is empty, so caller index 0 maps to the first name, stored at 1.
        ' Valid arguments run from 0 to UBound minus one; any other argument leaves the result
        ' Nothing.
        If iIndex >= LBound(m_aSubKeyData) And iIndex < UBound(m_aSubKeyData) Then GetSubKey = m_aSubKeyData(iIndex + 1)
    End Function


    '-------------------------------------------------
    Public Function GetValue(ByVal vRequest As Object) As String
        ' Reads through the managed API under HKEY_LOCAL_MACHINE, whatever m_varRoot holds, with
        ' the key opened read-only. A missing key makes OpenSubKey return Nothing, so the next
        ' call fails, and the handler shows the error and returns Nothing.
        On Error GoTo Er
        m_regKey = Registry.LocalMachine.OpenSubKey(m_varKey)

        GetValue = CType(m_regKey.GetValue(CType(vRequest, String)), String)
        m_regKey.Close()
        Exit Function
Er:
        MsgBox(Err.Description, vbOKOnly, Err.Source)
    End Function

    '-------------------------------------------------
    Public Function DeleteKey(ByVal KeyName As String) As Boolean
        ' Returns True only when DeleteKeyAdv returns ERROR_SUCCESS. KeyName is taken relative to
        ' the current key, and any raised error leaves the default False.
        On Error GoTo Er
        DeleteKey = (DeleteKeyAdv(KeyName) = ERROR_SUCCESS)
        Exit Function
Er:
    End Function

    '-------------------------------------------------
    Public Function Create(ByVal KeyName As String, Optional ByVal sKeyName As Object = Nothing, Optional ByVal sValue As String = "") As Short
        ' Extends the current path by KeyName, unless the path already equals KeyName, then
        ' creates or opens that key. Example: with key "Software\App", Create("Opts") targets
        ' "Software\App\Opts", and the path stays there for later calls.
        On Error GoTo Er

        Create = 0
        If m_varKey <> KeyName Then m_varKey = m_varKey + "\" + KeyName

        ' CreateEx returns 1 for a new key and 2 for an existing one, and raises on failure; the
        ' On Error jump then leaves Create at 0.
        Create = CreateEx()

        If 0 <> Create Then
            ' sValue defaults to an empty string, never Nothing, so whether a value is written
            ' depends only on sKeyName. A successful SetValue turns the result into -1, which
            ' hides whether the key was new.
            If Not IsNothing(sKeyName) And Not IsNothing(sValue) Then
                If SetValue(sKeyName, sValue) = False Then
                Else
                    Create = -1
                End If
            End If
        End If
        ' Releases the handle that CreateEx stored in m_lOpenKey.
        CloseKey()
Er:
    End Function

    '-------------------------------------------------
    Private Function CreateEx() As Short
        ' Function used to create key defined in cKey property
        ' Returns:
        ' Positive values: REG_CREATED_NEW_KEY, or REG_OPENED_EXISTING_KEY
        ' 0: Unknown failure
        ' Negative values: (ActualErrors)

        Dim i As Integer
        Dim tSecAttr As SECURITY_ATTRIBUTES

        On Error GoTo ErrorHandler

        Dim lResult As Integer         ' Result of the Open Call

        ' Call the Open/Create API call and look at Results
        lResult = RegCreateKeyEx(m_varRoot, m_varKey, 0, REG_SZ, REG_OPTION_NON_VOLATILE, KEY_ALL_ACCESS, tSecAttr, m_lOpenKey, i)
        ' The disposition written to i becomes the return value: REG_CREATED_NEW_KEY (1) or
        ' REG_OPENED_EXISTING_KEY (2). The new handle lands in m_lOpenKey, so callers such as
        ' OpenKey and GetKeyInfo run CloseKey first.
        Select Case lResult
            Case ERROR_SUCCESS : CreateEx = i
            Case ERROR_ACCESS_DENIED : Err.Raise(RegErrors.REG_ERROR_OPEN_FAIL, "CreateEx", "Cannot Open Parent Key")
            Case Else : Err.Raise(RegErrors.REG_ERROR_UNKNOWN, "CreateEx", "Unknown Error: " & lResult)
        End Select
        Exit Function

' The raises in the Select happen while this handler is active, so they arrive here too, and every
' failure reaches the caller as REG_ERROR_UNKNOWN with lResult in its description.
ErrorHandler:
        ' A: On Error has been redirected to here.....
        Err.Raise(RegErrors.REG_ERROR_UNKNOWN, "CreateEx", "Unknown Error: " & lResult)
        Exit Function

    End Function

        ' #############################################################################
        ' # Name: OpenKey(OptionalParameter = KEY_ALL_ACCESS)
        ' # Description:
        ' # Open the specified key.
        ' #############################################################################
        Private Function OpenKey(Optional ByRef lAccess As Integer = KEY_ALL_ACCESS) As Boolean
            Dim eStatus As Short

            OpenKey = False
            ' A root of 0 or an empty path leaves no handle open and returns False. This is how
            ' the constructor's root assignment completes without touching the registry, because
            ' the path is still empty at that point.
            If (m_varRoot = 0) Or (Len(m_varKey) = 0) Then
                m_lOpenKey = 0
                Exit Function
            End If

            ' Only one native handle is kept, so any earlier one is released before it is
            ' replaced.
            CloseKey()

            If m_varAutoCreate Then
                ' We want to auto create the rgKey if it is not there,
                ' A: Make sure that we actually create the rgKey
                eStatus = CreateEx()
                ' With AutoCreate on, lAccess is ignored and the key is opened with KEY_ALL_ACCESS
                ' through CreateEx, which raises on failure instead of returning False.
                If 2 = eStatus Or 1 = eStatus Then OpenKey = True
            Else
                ' We ONLY want to open a rgKey if is already exists.
                ' Make sure that we open the rgKey
                If ERROR_SUCCESS = RegOpenKeyEx(m_varRoot, m_varKey, 0, lAccess, m_lOpenKey) Then OpenKey = True
            End If

            Exit Function

        End Function

        ' #############################################################################
        ' # Name: CloseKey
        ' # Description:
        ' # Closes any open keys associated with this object.
        ' #############################################################################
        Private Sub CloseKey()
            ' A: Close Any Open Key associated with this Object.....
            If m_lOpenKey <> 0 Then
                ' Resetting the handle to 0 makes repeated calls harmless, which lets every opener
                ' call CloseKey first.
                RegCloseKey(m_lOpenKey)
                ' N: DO not actually destroy the Object... merely clear it
                m_lOpenKey = 0
            End If

        End Sub

        '#############################################################################
        ' Name: GetKeyInfo
        ' Description:
        '   Gather information about this Wonderfull *KEY*
        '#############################################################################
        Private Sub GetKeyInfo()

            Dim i As Integer
            Dim sValue As String
            Dim sKey As String
            Dim lType As Integer
            Dim lRes As Integer
            Dim lClassSize As Integer
            Dim iValueLen As Integer
            Dim iKeyLen As Integer
            Dim iSubKeyLenMax As Integer
            Dim iValueLenMax As Integer
            Dim iSubKeyCnt As Integer
            Dim iValueCnt As Integer
            Dim iSecurityLen As Integer
            Dim vFT As FILETIME
            Dim iKeyLenMax As Integer
            Dim iClassMax As Integer
            Dim iStrCnt As Integer

            On Error GoTo ErrorHandler
            On Error GoTo ErrorHandler

            CloseKey()

            ' Opens or creates the current key. Any failure, including the raise of 1000, goes to
            ' ErrorHandler and reaches the caller as REG_ERROR_OPEN_FAIL.
            If m_varAutoCreate Then
                If 0 = CreateEx() Then
                    Err.Raise(1000, "GetKeyInfo", "Unable to create Key")
                End If
            ElseIf ERROR_SUCCESS <> RegOpenKeyEx(m_varRoot, m_varKey, 0, m_lAccessType, m_lOpenKey) Then
                GoTo ErrorHandler
            End If

            sValue = New String(vbNullChar, 25)


            lClassSize = 25
            ' Only the counts are used afterwards: the longest value name and data lengths size
            ' the buffers below, and the longest subkey name sizes the subkey loop. The
            ' 25-character buffer receives the class name, which is discarded.
            lRes = RegQueryInfoKey(m_lOpenKey, sValue, lClassSize, 0, iSubKeyCnt, iSubKeyLenMax, iClassMax, iValueCnt, iKeyLenMax, iValueLenMax, iSecurityLen, vFT)

            i = 0
            ' Resetting to one empty column discards the previous cache. Each string value then
            ' adds a column, so n values leave n+1 columns, the last one unused.
            ReDim m_aStringData(2, 0)
            Do
                ' This call, made with zero-length buffers, is used to fetch the type of value i.
                ' Its result, or the second call's result for string types, decides whether the
                ' loop goes on.
                lRes = RegEnumValue(m_lOpenKey, i, 0, 0, 0, lType, 0, iValueLen)

                ' Only REG_SZ and REG_MULTI_SZ values are cached; other types are skipped but
                ' still advance i.
                If lRes <> ERROR_NO_MORE_ITEMS And (lType = REG_SZ Or lType = REG_MULTI_SZ) Then
                    ' Adding one leaves room for the terminator, since RegQueryInfoKey reports
                    ' these lengths without it.
                    iKeyLen = iKeyLenMax + 1
                    iValueLen = iValueLenMax + 1
                    sValue = New String(vbNullChar, iValueLen)
                    sKey = New String(vbNullChar, iKeyLen)
                    lRes = RegEnumValueStr(m_lOpenKey, i, sKey, iKeyLen, 0, lType, sValue, iValueLen)
                    ' For data, the returned length counts the terminating null, so dropping one
                    ' character gives the text: "abc" returns 4, and Left keeps 3. The name length
                    ' excludes its terminator and is used as it is.
                    sValue = Left(sValue, iValueLen - 1)
                    sKey = Left(sKey, iKeyLen)
                    ReDim Preserve m_aStringData(2, UBound(m_aStringData, 2) + 1)
                    'Replace only if it equals to 3 and has problems when length of name is less than 4
                    If InStr(1, sKey, "COM") = 1 Then
                        If Len(sValue) < 4 Then
                            sValue = "101" & vbNullChar
                        End If
                    End If
                    ' iStrCnt stays one behind the column count, so columns 0 to iStrCnt-1 hold
                    ' data.
                    m_aStringData(0, iStrCnt) = sKey
                    m_aStringData(1, iStrCnt) = sValue
                    iStrCnt = iStrCnt + 1
                End If
                i = i + 1

            Loop While lRes = ERROR_SUCCESS Or lRes = ERROR_MORE_DATA
            m_nKeyNamesCnt = iStrCnt
            i = 0
            ' Slot 0 stays empty and names are appended from slot 1, so after three subkeys the
            ' array has UBound 3 and m_iSubKeyCount is 3.
            ReDim m_aSubKeyData(0)

            Do
                iKeyLen = iSubKeyLenMax + 1
                sKey = New String(vbNullChar, iKeyLen)
                ' iKeyLen is reset on each pass because RegEnumKeyEx overwrites it with the name
                ' length, which Left then uses to cut off the padding.
                lRes = RegEnumKeyEx(m_lOpenKey, i, sKey, iKeyLen, 0, 0, 0, vFT)
                If lRes <> ERROR_NO_MORE_ITEMS Then
                    ReDim Preserve m_aSubKeyData(UBound(m_aSubKeyData) + 1)
                    m_aSubKeyData(UBound(m_aSubKeyData)) = Left(sKey, iKeyLen)
                    i = i + 1
                End If
            Loop Until lRes = ERROR_NO_MORE_ITEMS

            m_iSubKeyCount = i
            CloseKey()
            Exit Sub

ErrorHandler:
            ' Every failure in this routine, including those raised by CreateEx, is reported under
            ' REG_ERROR_OPEN_FAIL.
            Err.Raise(RegErrors.REG_ERROR_OPEN_FAIL, "GetKeyInfo", "Unable to open Key")
        End Sub

        '#############################################################################
        ' Name: Refresh
        ' Description:
        ' Force a refresh of information from the registry... rather than leaving
        ' to events.
        '#############################################################################
        Public Sub Refresh()
            ' Needed after changing the key or root, since those setters do not rebuild the cached
            ' lists.
            GetKeyInfo()
        End Sub

        '-------------------------------------------------
        Public Function SetValue(ByRef sKeyName As Object, ByRef sValue As String) As Boolean
            ' Writes a string value through the managed API under HKEY_LOCAL_MACHINE, ignoring
            ' m_varRoot. With no handler here, it either returns True or throws; a missing key
            ' makes OpenSubKey return Nothing and so raises an exception. The cache is not
            ' refreshed.
            m_regKey = Registry.LocalMachine.OpenSubKey(m_varKey, True)
            m_regKey.SetValue(CType(sKeyName, String), sValue)
            m_regKey.Close()
            SetValue = True
        End Function

        '=================================================
        ' A: Class Configuration Code.....
        '=================================================
        Public Property Default_Renamed() As String
            Get
                ' Default: Gets or sets default value key (NULL key)
                On Error GoTo Er
                Default_Renamed = m_varDefault
                Exit Property
Er:
                Exit Property
            End Get
            Set(ByVal Value As String)
                On Error GoTo Er


                Exit Property
Er:
                Exit Property
            End Set
        End Property

        Public Property ValueCount() As Short
            Get
                ' ValueCount: Returns number of values existing for current rgKey
                ValueCount = m_nKeyNamesCnt
            End Get
            Set(ByVal Value As Short)
                ' Assigning always raises REG_ERROR_NOLETPROPERTY; the count changes only through
                ' GetKeyInfo.
                Err.Raise(RegErrors.REG_ERROR_NOLETPROPERTY, "CRegistry.Let ValueCount", "The Let Property is not available")
            End Set
        End Property

        Public Property AutoCreate() As Boolean
            Get
                ' AutoCreate: Gets or sets state of auto create rgKey on rgKey change
                On Error GoTo Er
                AutoCreate = m_varAutoCreate
                Exit Property
Er:
            End Get
            Set(ByVal Value As Boolean)
                On Error GoTo Er

                ' Takes effect at the next OpenKey or GetKeyInfo, which then create a missing key
                ' instead of failing.
                m_varAutoCreate = Value

                Exit Property
Er:
            End Set
        End Property

        Public Property key() As String
            Get
                ' Key: Gets or sets the rgKey to be processed
                On Error GoTo Er

                Key = m_varKey
                Exit Property
Er:
            End Get
            Set(ByVal Value As String)
                On Error GoTo Er

                ' Only stores the path. No key is opened, and the cached lists keep describing the
                ' old key until Refresh or DeleteValue runs.
                m_varKey = Value
                Exit Property
Er:
                Err.Raise(Err.Number)
            End Set
        End Property

        Public Property root() As Integer
            Get
                ' Root: Gets or sets a Root Key to be used
                On Error GoTo Er

                root = m_varRoot
                Exit Property
Er:
            End Get
            Set(ByVal Value As Integer)
                On Error GoTo Er

                ' With AutoCreate on, the OpenKey call that follows creates the key under the new
                ' root if it is missing; any error it raises is swallowed by the handler.
                m_varRoot = Value

                ' Setting the root also opens the key with the current settings, then releases
                ' the handle.
                OpenKey()
                CloseKey()
                Exit Property
Er:
            End Set
        End Property

        Public Property SubKeyCount() As Short
            Get
                ' SubKeyCount: Returns number of subkeys for current rgKey
                SubKeyCount = m_iSubKeyCount
            End Get
            Set(ByVal Value As Short)
                ' Overwrites the count only; m_aSubKeyData and GetSubKey are unaffected.
                m_iSubKeyCount = Value
            End Set
        End Property

        '-------------------------------------------------
        Private Sub Class_Initialize_Renamed()
            ' rgKey: Overall Key to deal with

            ' A: Do not autocreate (allow user to overide if they want.....
            m_varAutoCreate = True
            ' Order matters here: AutoCreate and the access mask are set before root, whose setter
            ' calls OpenKey. With the key still empty, that call returns at once.
            m_lAccessType = KEY_ALL_ACCESS

            root = RootValues.HkeyLocalMachine

            ' Allocating here gives GetName and GetSubKey arrays to check bounds against before
            ' the first GetKeyInfo.
            ReDim m_aStringData(2, 0)
            ReDim m_aSubKeyData(0)

        End Sub
        Public Sub New()
            Class_Initialize_Renamed()
        End Sub 'New
        ' #############################################################################
        ' # Name: ListKeys
        ' # Input: KeyName and SubKey; output KeyArray of Key Values
        ' # Description:
        ' # This will provide a Collection of keys inside the card key.
        ' #############################################################################
        Public Sub ListKeys(ByVal KeyName As String, ByVal SubKeyName As String, ByRef KeyArray() As String)

            Dim res As Integer
            Dim index As Integer
            Dim hKey As Integer
            Dim KeyValueLength As Integer
            Dim AllKeyValues() As String
            Dim KeyValue As String
            Dim KeyCollLength As Integer

            ' KeyName is the root as numeric text, converted with CInt by RegKeyOpen, for example
            ' "-2147483646" for HKEY_LOCAL_MACHINE. SubKeyName is the path under that root.
            hKey = RegKeyOpen(KeyName, SubKeyName)
            index = 0
            KeyValueLength = 2000
            KeyCollLength = 2000
            KeyValue = New String(vbNullChar, KeyValueLength)

            ' A zero handle means the open failed, and the result is then a single empty element.
            If hKey Then
                Do
                    ' KeyValue is reused on every pass; splitting at the first null keeps just the
                    ' newly written name, even if a longer earlier name left characters behind it.
                    res = RegEnumKey(hKey, index, KeyValue, KeyValueLength)
                    index = index + 1
                    ' The array grows before the result is checked, so names sit at 1 to n and
                    ' slot n+1 stays empty: two subkeys give UBound 3 with entries at 1 and 2.
                    ' Slot 0 is also empty.
                    ReDim Preserve AllKeyValues(index)
                    If res = ERROR_SUCCESS Then AllKeyValues(index) = Trim(Split(KeyValue, vbNullChar)(0))
                Loop Until res <> ERROR_SUCCESS
            Else
                ReDim AllKeyValues(0)
            End If

            ' KeyArray is then replaced by a copy of AllKeyValues, so its final size is that of
            ' AllKeyValues.
            ReDim Preserve KeyArray(UBound(AllKeyValues))


            '   Should be working under Win 32x while Win16 requires following statement to get array out correctly
            KeyArray = CType(VB6.CopyArray(AllKeyValues), String())
            ' Called even when hKey is 0; the RegCloseKey result is discarded.
            RegKeyClose(hKey)

        End Sub

        Private Sub ListValues(ByVal KeyName As String, ByVal SubKeyName As String, ByRef ValueArray() As String)

            Dim res As Integer
            Dim index As Integer
            Dim hKey As Integer
            Dim ValueLength As Integer
            Dim AtypeCode As Byte
            Dim AllValues() As String
            Dim ValueCollLength As Integer
            Dim KeyValue As String

            ' Mirrors ListKeys for value names. Each name is trimmed of spaces and stored from
            ' index 1, with the last slot left empty.
            hKey = RegKeyOpen(KeyName, SubKeyName)
            index = 0
            ValueLength = 2000
            ValueCollLength = 2000
            KeyValue = New String(vbNullChar, ValueLength)
            AtypeCode = 255

            If hKey Then
                Do
                    res = RegEnumValue(hKey, index, KeyValue, ValueLength, 0, REG_SZ, AtypeCode, ValueCollLength)
                    index = index + 1
                    ReDim Preserve AllValues(index)
                    If res = ERROR_SUCCESS Then AllValues(index) = Trim(KeyValue)
                Loop Until res <> ERROR_SUCCESS
            End If

            ReDim Preserve ValueArray(UBound(AllValues))
            '   Should be working under Win 32x while Win16 requires following statement to get array out correctly
            ValueArray = CType(VB6.CopyArray(AllValues), String())
            RegKeyClose(hKey)
        End Sub

        Private Function RegKeyOpen(ByVal RootKey As String, ByVal SubKeyName As String) As Integer

            ' this function opens a registry key
            Dim res As Integer
            ' RootKey arrives as text and is turned into a handle with CInt, so it must be the
            ' signed decimal form of the handle; non-numeric text raises a conversion error.
            Dim hKey As Integer


            '   Prepare the registry key
            res = RegOpenKeyEx(CInt(RootKey), SubKeyName, 0, KEY_ALL_ACCESS, hKey)

            'Process the registry key
            If res = ERROR_SUCCESS Then
                ' Callers treat 0 as failure, so a failed open is reported as 0 instead of the API
                ' error code.
                RegKeyOpen = CType(hKey, Integer)
            Else
                RegKeyOpen = 0
            End If
        End Function

        Private Sub RegKeyClose(ByVal hKey As Integer)

            ' The result is kept in res but never read, so a failed close goes unnoticed.
            Dim res As Integer

            ' this function closes an open registry key
            'Close the key
            res = RegCloseKey(CType(hKey, Integer))

        End Sub

        ''' <summary>
        ''' Returns every value of hKey, or of KeyName under it, as a Collection keyed by value
        ''' name. Each item is a three-element array of name, data and a type code, and strName
        ''' receives the names in enumeration order. If the subkey cannot be opened, the collection
        ''' comes back empty and strName is unchanged.
        ''' </summary>
        Public Function EnumRegistryValuesEx(ByVal hKey As Integer, ByVal KeyName As String, ByRef strName() As String) As Collection
            Dim ValueLength As Integer
            Dim lRet As Integer
            Dim ValueType As Integer
            Dim ValueName As String
            Dim Index As Integer
            Dim Value As String
            Dim lType As Integer
            Dim hSubKey As Integer
            Dim Data(2) As Object
            Dim KeyValue As Collection

            KeyValue = New Collection
            ' With an empty KeyName, hKey is enumerated directly and stays open, because only a
            ' handle opened here is closed at the end.
            If Len(KeyName) Then
                lRet = RegOpenKeyEx(hKey, KeyName, 0, KEY_READ, hSubKey) '   Open the key to get a new handle.
                If lRet Then
                    Return KeyValue
                End If
                hKey = hSubKey
            End If

            '   resize to maximum needed.
            '   Must call as ANSI, or not at all
            Do
                ' The 260-character name buffer and the 4096-byte data buffer are reset on every
                ' pass, because each call overwrites both length arguments.
                ValueLength = 260
                ValueName = Space(ValueLength) '  Preallocate the buffer.
                ValueType = 4096
                Dim Bytes(ValueType - 1) As Byte
                lRet = RegEnumValueBytes(hKey, Index, ValueName, ValueLength, 0, lType, Bytes(0), ValueType)
                ' On ERROR_MORE_DATA, ValueType holds the required size, so the byte array is
                ' reallocated to fit and the same index is read again.
                If lRet = ERROR_MORE_DATA Then

                    ReDim Bytes(ValueType - 1)
                    lRet = RegEnumValueBytes(hKey, Index, ValueName, ValueLength, 0, lType, Bytes(0), ValueType)
                End If
                ' Any nonzero result ends the enumeration; ERROR_NO_MORE_ITEMS is the normal way
                ' out.
                If lRet Then Exit Do
                Data(0) = Left(ValueName, ValueLength)
                ' Resize array as needed and fetch the name...
                ReDim Preserve strName(Index)
                strName(Index) = CType(Data(0), String)
                Dim intValue As Integer
                Select Case lType
                    Case RegTypes.RegDword
                        ' Reads the first four bytes of the data as an Int32 in machine byte
                        ' order.
                        intValue = BitConverter.ToInt32(Bytes, 0)
                        Data(1) = intValue
                        Data(2) = VariantType.Integer
                    Case RegTypes.RegSz, RegTypes.RegExpandSz
                        Value = Space(ValueType - 1)
                        ' ValueType counts the terminating null, so one byte is dropped: "abc"
                        ' arrives as 4 bytes, and 3 are decoded with the system default encoding.
                        Value = System.Text.Encoding.Default.GetString(Bytes, 0, ValueType - 1)
                        Data(1) = Value
                        Data(2) = VariantType.String
                    Case RegTypes.RegBinary
                        ' Trims the 4096-byte buffer to the returned length, so only the real data
                        ' is copied.
                        If ValueType < UBound(Bytes) + 1 Then ReDim Preserve Bytes(ValueType - 1)
                        Data(1) = VB6.CopyArray(Bytes)
                        ' vbArray + vbByte is 8192 + 17 = 8209, the Variant code for a byte array.
                        Data(2) = vbArray + vbByte
                    Case RegTypes.RegMultiSz
                        Value = Space(ValueType - 2)
                        ' Two bytes, the final pair of nulls, are dropped: "a", null, "b", null,
                        ' null is 5 bytes and decodes to the first 3, so inner nulls still
                        ' separate the strings.
                        Value = System.Text.Encoding.Default.GetString(Bytes, 0, ValueType - 2)
                        Data(1) = Value
                        Data(2) = VariantType.String
                End Select
                '   Update emum index to next value.
                KeyValue.Add(Data.Clone(), CType(Data(0), String))
                Index += 1
            Loop

            ' Closes only the handle opened for KeyName; a caller's hKey is left open.
            If hSubKey Then
                RegCloseKey(hSubKey)
            End If

            EnumRegistryValuesEx = KeyValue
        End Function

    End Class
