Imports System.Runtime.InteropServices
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module VERSION
  REM ****************************************************
  REM CHECK DLL & CTL REVISIONS
  REM ****************************************************

  REM shell32 Module-Level Variables used by GetvInfo
  REM (retains values during execution of code)
  REM moved to GLOBAL_Renamed.bas

  REM shell32 Module-Level Variables used by Rename_Old_Dll
  REM (retains values during execution of code)

    Private WindowsSysDir As String
    Private WindowsDir As String

    ''' <summary>
    ''' With this flag, OpenFile only tests that the file exists and fills in the full path it
    ''' resolved; no handle is kept open.
    ''' </summary>
    Private Const OF_EXIST As Integer = &H4000
    ''' <summary>
    ''' OpenFile returns -1 when the file cannot be opened.
    ''' </summary>
    Private Const FILE_NOT_FOUND As Short = -1

    ''' <summary>
    ''' Field order and sizes must stay as declared because OpenFile writes the resolved file
    ''' information into this layout; szPathName holds at most 128 characters.
    ''' </summary>
    Public Structure OF_STRUCTURE
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim cBytes() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim fFixedDisk() As Char
        Dim nErrCode As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Dim reserved() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128), VBFixedString(128)> Dim szPathName() As Char
    End Structure
    Public Structure fBuffer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1024), VBFixedString(1024)> Dim item() As Char
    End Structure

    ''' <summary>
    ''' A result of 0 means the file was not found or has no version resource.
    ''' </summary>
    Declare Function GetFileVersionInfoSize Lib "version" Alias "GetFileVersionInfoSize" (ByVal stFileName As String, ByVal stTmp As String) As Integer
    ' Retrieves the Version INFO size for the specified file: Success - The buffer size, in bytes, required to hold Version information. 
    '               Failure - (0) if getVersioninfo Fails \ Version Info doesn't exist in the module.

    Declare Function GetFileVersionInfo Lib "version" Alias "GetFileVersionInfo" (ByVal stFileName As String, ByVal hVersionInfo As Integer, ByVal lSize As Integer, ByVal stBuf As String) As Short
    ' Return: (Short) - Nonzero if successful, or zero otherwise.

    Public Structure vs_fixedfileinfo
        ''' <summary>
        ''' The first three fields take the place of the version-resource header; the dw fields
        ''' follow the fixed file info layout, where each MS or LS value packs two 16-bit version
        ''' parts, high word first.
        ''' </summary>
        Dim wTolLen As Short
        Dim wValLen As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Dim szsig() As Char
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

    Declare Function OpenFile Lib "kernel32" Alias "OpenFile" (ByVal lpFileName As String, ByRef lpReOpenBuff As OF_STRUCTURE, ByVal wstyle As Short) As Short

    ''' <summary>
    ''' Returns the number of characters copied without the terminating null, or 0 on failure.
    ''' </summary>
    Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectory" (ByVal lpBuffer As String, ByVal nSize As Short) As Short

    Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectory" (ByVal lpBuffer As String, ByVal nSize As Short) As Short

    '  Accept File Name or Full Path.
    '  Used to convert a header file name \ Relative path to a Full Path.
    Public Function GetFullPath(ByRef FileName As String) As String
        On Error GoTo Err_GetFullPath

        Dim retval As String
        Dim TheOfStruct As OF_STRUCTURE
        Dim Bytes As Short
        Dim NullChar As Short
        Dim TrimOfStruct As String

        Bytes = OpenFile(FileName, TheOfStruct, OF_EXIST)

        If Bytes = FILE_NOT_FOUND Then
            retval = FileName & " NOT FOUND"
        Else
            ' szPathName is null-terminated; only the text before the first Chr(0) is the path.
            NullChar = InStr(TheOfStruct.szPathName, Chr(0))
            TrimOfStruct = TheOfStruct.szPathName
            retval = Left(TrimOfStruct, NullChar - 1)

        End If

Exit_GetFullPath:
        GetFullPath = retval
        Exit Function

Err_GetFullPath:
        Call DisplayErrorMsg(Err.Number, Err.Description, "GetFullPath")
        Resume Exit_GetFullPath

    End Function

    ' Reads a little-endian 32-bit value from a byte-per-character buffer, starting at 1-based pos.
    Private Function BufDword(ByVal s As String, ByVal pos As Integer) As Integer
        Dim v As Long
        Dim i As Integer
        v = 0
        For i = 3 To 0 Step -1
            v = v * 256 + (Asc(Mid(s, pos + i, 1)) And &HFF)
        Next i
        If v > &H7FFFFFFFL Then v = v - &H100000000L
        BufDword = CInt(v)
    End Function

    ''' <summary>
    ''' Returns True (-1) when the file is acceptable and False (0) otherwise. An expected product
    ''' version of "none" means only that the file exists is checked. newer_dll controls the extra
    ''' messages, and display_info = True adds a dump of the raw version fields.
    ''' </summary>
    Public Function GetvInfo(ByRef dll As String, ByRef product_version_expected As String, ByRef file_version_expected As String, ByRef display_info As Short, ByRef newer_dll As Short) As Short
        On Error GoTo Err_GetvInfo
        Dim retstat As Short                 'return status
        Const New_Line2 = Chr(13) & Chr(13)  'Double CRLF.
        Dim Bytes As Short
        Dim TheOfStruct As OF_STRUCTURE
        Dim the_fbuffer As fBuffer
        'Following Variables used with GetFileVersionInfoSize()
        Dim size_pvi As Integer
        Dim success As Integer
        Dim buff As String
        Dim msg As String
        'Following Variables used with GetFileVersionInfo()
        Dim real_file_version_actual As String
        Dim product_version_actual As String
        Dim file_version_actual As String
        Dim file_version_actual_major As String
        Dim file_version_actual_minor As String
        Dim file_version_actual_test As String
        Dim file_version_expected_major As String
        Dim file_version_expected_minor As String
        Dim file_version_expected_test As String
        Dim product_version_actual_major As String
        Dim product_version_actual_minor As String
        Dim product_version_actual_test As String
        Dim product_version_expected_major As String
        Dim product_version_expected_minor As String
        Dim product_version_expected_test As String
        Dim dash As Short
        Dim sname As Short
        Dim dot(3) As Short
        Dim fileinfo As vs_fixedfileinfo
        Dim sigLen As Short
        Dim iThisIsSuperHacky As Short
        Dim NullChar As Short
        Dim TrimOfStruct As String
        Dim LF As New VB6.FixedLengthString(2)
        Dim Tab As New VB6.FixedLengthString(2)

        ' Status values are kept at exactly True (-1) or False (0) because Not is bitwise on
        ' Short: Not -1 is 0, but Not 1 would be -2 and still count as true.
        retstat = True              'Initialize Return Status To True
        product_version_actual_major = "123"
        product_version_actual_minor = "456"
        product_version_actual_test = "7890"
        file_version_actual_major = "123"
        file_version_actual_minor = "456"
        file_version_actual_test = "7890"

        ' Existence-only check: no version data is read for these files.
        If product_version_expected = "none" Then

            'Test EXISTS - do not test Rev
            Bytes = OpenFile(dll, TheOfStruct, OF_EXIST)

            If Bytes = FILE_NOT_FOUND Then
                retstat = False            'Flag File Not Found
                ' newer_dll is a Short flag; any nonzero value shows the not-found message.
                If newer_dll Then
                    msg = I18N(391, "File ") & UCase(dll) & I18N(392, " was not found.")
                    MsgBox(msg, MsgBoxStyle.Critical, "Version Error")
                End If
            Else
                retstat = True       'Flag File Found
                ' dash doubles as a flag here: a nonzero value stops the rename-and-copy step at
                ' the end of this function, so only a missing file reaches it.
                dash = True
            End If

        Else
            'TEST EXISTS AND TEST REVISION

            '************************************************************
            '************************************************************
            '****   BEGIN GetFileVersionInfoSize
            '****   Retrieves the Version INFO size for the specified file:
            '************************************************************
            '************************************************************

            '    Success - The buffer size , in bytes, required holds Version information.
            '    Failure - (0) if getVersioninfo
            '    Fails \ Version Info doesn't exist in the module.
            '    Parm 1 is a string specifing a DLL (Full path preferred)
            '    Parm2 - return info

            size_pvi = GetFileVersionInfoSize(dll, "")


            '************************************************************
            '************************************************************
            '****   BEGIN GetFileVersionInfo
            '****   Retrieves the Version INFO FOR A MODULE:
            '************************************************************
            '************************************************************

            '    Return: (Short) - Nonzero if successful, or zero otherwise.
            '
            '    Parm 1 is the name of the file (string).
            '    Parm 2 is (Long) - ignored, set to 0.
            '    Parm 3 is the size of the buffer (Long).
            '    Parm 4 is the buffer (string).

            buff = New String(vbNullChar, size_pvi + 1)
            ' The buffer is one character longer than the size reported, but only size_pvi is
            ' passed as its length.
            success = GetFileVersionInfo(dll, 0, size_pvi, buff)


            '/* Everything OK? */
            If (success) Then

                the_fbuffer.item = buff
                fileinfo.szsig = LSet(the_fbuffer.item, Len(the_fbuffer.item))
                fileinfo.dwfileVersionMS = BufDword(buff, 29)
                fileinfo.dwfileVersionLS = BufDword(buff, 33)
                fileinfo.dwProductVersionMS = BufDword(buff, 37)
                fileinfo.dwProductVersionLS = BufDword(buff, 41)
                ' Parsing keeps the text before the first dot, between the first and second dot,
                ' and after the third dot. For "2.50.0.1606" that is major 2, minor 50, test 1606;
                ' the third part is not kept.
                dot(1) = InStr(product_version_expected, ".")
                product_version_expected_major = Mid(product_version_expected, 1, dot(1) - 1)
                If Not IsNumeric(product_version_expected_major) Then
                    retstat = False
                Else
                    dot(2) = InStr(dot(1) + 1, product_version_expected, ".")
                    product_version_expected_minor = Mid(product_version_expected, dot(1) + 1, dot(2) - dot(1) - 1)
                    If Not IsNumeric(product_version_expected_minor) Then
                        retstat = False
                    Else
                        dot(3) = InStr(dot(2) + 1, product_version_expected, ".")
                        product_version_expected_test = Mid(product_version_expected, dot(3) + 1)
                        If Not IsNumeric(product_version_expected_test) Then
                            retstat = False
                        Else
                            ' Integer division by &H10000 takes the high word and And &HFFFF& the
                            ' low word, e.g. &H00020032 gives major 2 and minor 50.
                            product_version_actual_major = fileinfo.dwProductVersionMS \ &H10000
                            product_version_actual_minor = fileinfo.dwProductVersionMS And &HFFFF&
                            product_version_actual_test = fileinfo.dwProductVersionLS And &HFFFF&
                            file_version_actual_major = fileinfo.dwfileVersionMS \ &H10000
                            file_version_actual_minor = fileinfo.dwfileVersionMS And &HFFFF&
                            ' 11-3-98 These lines added to change from using Actual file Version (which has been wrong)
                            ' to using the Product Version from the header file.
                            file_version_expected_major = product_version_expected_major
                            file_version_expected_minor = product_version_expected_minor
                            file_version_expected_test = product_version_expected_test
                            file_version_expected = product_version_expected
                        End If
                    End If
                End If

                '11-3-98 Use Actual Product Version for Error Checking
                product_version_actual = product_version_actual_major & _
                                         "." & product_version_actual_minor & _
                                         "." & (fileinfo.dwProductVersionLS \ &H10000) & _
                                         "." & product_version_actual_test


                'Compare Actual Product Version to Expected Product Version
                If product_version_actual <> product_version_expected Then
                    ' Parts are compared numerically in the order major, minor, test, and the
                    ' first part that differs decides. A higher installed part sets True, so a
                    ' newer file is accepted; a lower one leaves False.
                    retstat = False
                    If CShort(file_version_expected_major) <> CShort(product_version_actual_major) Then
                        If CShort(file_version_expected_major) < CShort(product_version_actual_major) Then
                            retstat = True
                        End If
                    ElseIf CShort(file_version_expected_minor) <> CShort(product_version_actual_minor) Then
                        If CShort(file_version_expected_minor) < CShort(product_version_actual_minor) Then
                            retstat = True
                        End If
                    ElseIf CShort(file_version_expected_test) <> CShort(product_version_actual_test) Then
                        If CShort(file_version_expected_test) < CShort(product_version_actual_test) Then
                            retstat = True
                        End If
                    Else
                        ' Reached when every compared part is numerically equal but the strings
                        ' still differ.
                        msg = I18N(393, "Major Internal Downloader Error #123496! ") & vbCr & _
                              I18N(394, "Contact Tech Support.")
                        MsgBox(msg, MsgBoxStyle.Critical, I18N(395, "Internal Error"))
                    End If
                    ' Shown only when /NEWER_DLL was passed and the check failed.
                    If newer_dll And Not (retstat) Then
                        msg = GetFullPath(dll) & I18N(396, " is older than expected") & Chr(13) & _
                              I18N(397, "Expected Product Version: ") & product_version_expected & Chr(13) & _
                              I18N(398, "Your Product Version:") & product_version_actual & New_Line2 & _
                              I18N(399, "Please Contact NORVIBEX Database Applications Group.")
                        MsgBox(msg, MsgBoxStyle.Information, dll)
                    End If

                    If Not (retstat) Then
                        ' -1 makes the out-of-date message below take its longer form, which also
                        ' lists the file versions.
                        iThisIsSuperHacky = -1
                    End If
                Else
                    ' dash is reused as the position of the first dot; any nonzero value here also
                    ' keeps the rename step at the end from running.
                    dash = InStr(file_version_expected, ".")
                    file_version_expected_major = Mid(file_version_expected, 1, dash - 1)
                    If Not IsNumeric(file_version_expected_major) Then
                        retstat = False
                    Else
                        sname = InStr(dash + 1, file_version_expected, ".")
                        file_version_expected_minor = Mid(file_version_expected, dash + 1, sname - dash - 1)
                        If Not IsNumeric(file_version_expected_minor) Then
                            retstat = False
                        Else
                            file_version_expected_test = Mid(file_version_expected, sname + 1)
                            If Not IsNumeric(file_version_expected_test) Then
                                retstat = False
                            Else
                                file_version_actual_major = fileinfo.dwfileVersionMS \ &H10000
                                file_version_actual_minor = fileinfo.dwfileVersionMS And &HFFFF&
                                file_version_actual_test = fileinfo.dwfileVersionLS And &HFFFF&
                                real_file_version_actual = file_version_actual_major & _
                                                    "." & file_version_actual_minor & _
                                                    "." & (fileinfo.dwfileVersionLS \ &H10000) & _
                                                    "." & file_version_actual_test
                                If real_file_version_actual <> file_version_expected Then
                                    retstat = False
                                    If CShort(file_version_expected_major) <> CShort(file_version_actual_major) Then
                                        If CShort(file_version_expected_major) < CShort(file_version_actual_major) Then
                                            retstat = True
                                        End If
                                    ElseIf CShort(file_version_expected_minor) <> CShort(file_version_actual_minor) Then
                                        If CShort(file_version_expected_minor) < CShort(file_version_actual_minor) Then
                                            retstat = True
                                        End If
                                    ElseIf CShort(file_version_expected_test) <> CShort(file_version_actual_test) Then
                                        If CShort(file_version_expected_test) < CShort(file_version_actual_test) Then
                                            retstat = True
                                        End If
                                    Else
                                        If file_version_expected <> real_file_version_actual Then
                                            msg = I18N(393, "Major Internal Downloader Error #123496! ") & vbCr & _
                                                  I18N(394, "Contact Tech Support.")
                                            MsgBox(msg, MsgBoxStyle.Critical, I18N(395, "Internal Error"))
                                            retstat = True
                                        End If
                                    End If
                                    If newer_dll And Not (retstat) Then
                                        msg = GetFullPath(dll) & I18N(396, " is older than expected") & Chr(13) & _
                                              I18N(397, "Expected Product Version: ") & product_version_expected & Chr(13) & _
                                              I18N(398, "Your Product Version:") & product_version_actual & New_Line2 & _
                                              I18N(400, "Expected File Version: ") & file_version_expected & Chr(13) & _
                                              I18N(401, "Your File Version:") & real_file_version_actual & Chr(13) & _
                                              I18N(399, "Please Contact NORVIBEX Database Applications Group.")
                                        MsgBox(msg, MsgBoxStyle.Information, dll)
                                    End If
                                Else
                                    retstat = True
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                '    /* Failed - GetFileVersionInfo Fail \ module Does not contain Version info. */
                retstat = False

            End If

            '********************************************************************
            ' Found in hfile, but wasn't found on computer.  Now check for the file
            ' in the proper format.  If msg is returned file was not found.  if
            ' the return status is false and no msg is returned then the user
            ' has chosen not to copy a newer file onto the drive.
            If Not (retstat) Then
                ' After a failed check, a file that cannot be found is copied in by
                ' Rename_Old_Dll; a file that is present gets an out-of-date message instead.
                Bytes = OpenFile(dll, TheOfStruct, OF_EXIST)
                If Bytes = FILE_NOT_FOUND Then
                    'Attempt to recover from a failed version file.

                    'VERY UGLY When Recovery Fails, or User says NO
                    iThisIsSuperHacky = Rename_Old_Dll(dll)
                    dash = True

                Else
                    NullChar = InStr(TheOfStruct.szPathName, Chr(0))
                    TrimOfStruct = TheOfStruct.szPathName
                    ' Not -1 is 0, so a product-version mismatch (flag -1) goes to the longer
                    ' message in the Else branch.
                    If Not (iThisIsSuperHacky) Then
                        msg = Mid(TrimOfStruct, 1, NullChar - 1) & I18N(86, " is out of date,") & Chr(13) & _
                              I18N(87, "The Expected Product Version is: ") & product_version_expected & Chr(13) & _
                              I18N(88, "Your Product Version is: ") & product_version_actual
                        MsgBox(msg, MsgBoxStyle.Critical, UCase(dll))
                    Else
                        msg = Mid(TrimOfStruct, 1, NullChar - 1) & I18N(86, " is out of date,") & Chr(13) & _
                              I18N(87, "The Expected Product Version is: ") & product_version_expected & Chr(13) & _
                              I18N(88, "Your Product Version is: ") & product_version_actual & New_Line2 & _
                              I18N(89, "The Expected File Version is: ") & file_version_expected & Chr(13) & _
                              I18N(90, "Your File Version is: ") & real_file_version_actual
                        MsgBox(msg, MsgBoxStyle.Critical, UCase(dll))
                    End If

                End If

            End If

            ' Compared against True (-1), so only -1 shows the dump; init always passes 0.
            If display_info = True Then
                'GetFileVersionInfo returned
                LF.Value = Chr(13) & Chr(10)
                Tab.Value = Chr(9) & Chr(9)
                msg = I18N(410, "GetFileVersionInfo returned ") & CStr(success) & I18N(411, " Zero means error") & LF.Value & _
                     I18N(412, "File version ") & file_version_actual & _
                     I18N(413, " Product version ") & product_version_actual & LF.Value
                msg = msg & I18N(414, "Version fixed file info") & LF.Value & _
                     "wTolLen" & Tab.Value & fileinfo.wTolLen & LF.Value & _
                     "wValLen" & Tab.Value & fileinfo.wValLen & LF.Value

                ' The signature may fill all 16 characters with no terminator, so the length falls
                ' back to 16.
                If InStr(fileinfo.szsig, Chr(0)) Then 'Declare Version Sig String
                    sigLen = InStr(fileinfo.szsig, Chr(0)) - 1
                Else
                    sigLen = 16
                End If

                msg = msg & "szSig" & Tab.Value & Left(fileinfo.szsig, sigLen) & LF.Value & _
                      "dwSignature" & Tab.Value & fileinfo.dwSignature & LF.Value & _
                      "dwStrucVersion" & Tab.Value & fileinfo.dwStrucVersion & LF.Value & _
                      "dwFileVersionMS" & Tab.Value & fileinfo.dwfileVersionMS & LF.Value & _
                      "dwProductVersionMS" & Tab.Value & fileinfo.dwProductVersionMS & LF.Value & _
                      "Major Version" & Tab.Value & fileinfo.dwProductVersionMS \ &H10000 & LF.Value & _
                      "Minor Version" & Tab.Value & (fileinfo.dwProductVersionMS And &HFFFF&) & LF.Value & LF.Value & _
                      "dwProductVersionLS" & Tab.Value & fileinfo.dwProductVersionLS & LF.Value & _
                      "Major Version LS" & Tab.Value & fileinfo.dwProductVersionLS \ &H10000 & LF.Value & _
                      "Minor Version LS" & Tab.Value & (fileinfo.dwProductVersionLS And &HFFFF&) & LF.Value & LF.Value & _
                      "dwStrucVersion" & Tab.Value & fileinfo.dwStrucVersion & LF.Value & _
                      "dwFileFlagsMask" & Tab.Value & fileinfo.dwFileFlagsMask & LF.Value & _
                      "dwFileFlags" & Tab.Value & fileinfo.dwFileFlags & LF.Value & _
                      "dwFileOS" & Tab.Value & fileinfo.dwFileOS & LF.Value & _
                      "dwFileType" & Tab.Value & fileinfo.dwFileType & LF.Value & _
                      "dwFileSubtype" & Tab.Value & fileinfo.dwFileSubtype & LF.Value & _
                      "dwFileDateMS" & Tab.Value & fileinfo.dwFileDateMS & LF.Value & _
                      "dwFileDateLS" & Tab.Value & fileinfo.dwFileDateLS & LF.Value


                MsgBox(msg, , I18N(415, "Version information for ") & dll)

            End If

        End If

        ' Reached on failure only when dash was never set; a file with no usable version data is
        ' replaced from the program's dll folder. Exit Function skips Exit_GetvInfo, so the result
        ' is the default 0 (False).
        If Not (retstat) And (dash = 0) Then
            dash = True
            iThisIsSuperHacky = Rename_Old_Dll(dll)
            Exit Function
        End If

Exit_GetvInfo:
        GetvInfo = retstat
        Exit Function

Err_GetvInfo:
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "GetvInfo")
        Resume Exit_GetvInfo

    End Function
    ''' <summary>
    ''' Returns True (-1) only if every file passes. Each file is still checked after a failure, so
    ''' the user sees every message in one run.
    ''' </summary>
    Function init() As Short
        On Error GoTo Err_init
        '
        '   This Code Should handle and make entries in rev.ini for *.vbx
        '   Current problem with Rev.ini's ability to update is the format for
        '   the version conntrol number's ie. version 2.0.9000.1 isn't within
        '   the Microsoft Defined Product Version Format.
        '       ver = Major . MinorMajor . MinorMinor . test
        '       where each part can be any value between 00 and 65,535.
        '   By Contrast Norvibex's version control number has Version = gauge . ClassID . FileID ' MinorMinor which
        '   violates Microsoft's definition of a valid product version.
        '
        '   However... CL4 on the MS-DOS machine works fine and a comparable program written
        '   in turbo c and Pascal also need second level official names \ but that has bearing on this code.
        '
        'All version numbers entered as:   major . minor major . minor minor . test
        '
        '   General Minimum Version Numbering Format:  #.#.#.#
        'major - A value between 0 and 9999
        'minor major - A value between 0 and 99
        'minor minor - A value between 0 and 2999
        'test - A value between 0 & 1099
        'This data is set by CC typically and it should be called prerelease
        'or pre alpha or beta depending on the test.  Major_minor should also
        ' be set at this time. All devel files should be tested as well, for instance
        'the file name of dbdx200.dll is pre-alpha version of dbdx dll for the 2.0 release.
        'The major minor would be ( 0 or 1, not sure yet)  25 would indicate the twenty fifth
        'revision to this file in the achieve.
        'The test would then be set to the actual test number eg, 24 of the speciall fixes
        'released with library ver.rev 2.25.24.0.  Every time the file was reset to alpha to comply
        'with allow access, the major minor would be incremented.
        'Sense the product version number is used when release occurs, this variable is not preserved.
        '(Major Minor = 1 is default for minimum test file name.)
        '65,536     Maximum Product Version Number
        'Product Version Numbering Format (Production build) #.#.#.#
        '                                 major.minor.minor.minor
        'major - A value between 0 and 99 (previously 1000) presently
        '
        'Unless major, minor, and test are passed back as numeric,major > 0, assume an error,
        ' print out data y/n? set rstat to false.
        Dim rstat As Short
        Dim newer_dll As Short

        rstat = True
        ' Set before the /NOVER check so that skipping the checks still reports success.
        init = rstat

        'If the argument /NOVER is passed skip vinfo tests
        If InStr(1, Command(), "/NOVER", CompareMethod.Text) <> 0 Then
            Exit Function
        End If

        ' Matched anywhere in the command line, case-insensitive.
        If InStr(1, Command(), "/NEWER_DLL", CompareMethod.Text) <> 0 Then
            newer_dll = True
        End If

        ' The expected versions are passed as literals, so any change GetvInfo makes to its ByRef
        ' arguments does not carry over to the next call. The 0 turns the version dump off.
        rstat = GetvInfo("buffx.dll", "1.0.9.1", "1.0.9.1", 0, newer_dll)
        If Not (rstat) Then
            ' Once cleared, init stays 0 for the rest of the checks.
            init = 0
        End If
        rstat = GetvInfo("compplus.dll", "4.0.0.64", "4.0.0.64", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("crypt.dll", "none", "none", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("ctl3d.dll", "none", "none", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If

        rstat = GetvInfo("decode.dll", "1.1.3.0", "1.1.3.0", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("dwspydll.dll", "2.1.2.3", "2.1.2.3", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("dwspydes.dll", "2.1.0.2", "2.1.0.2", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("fbicrc.dll", "1.0.7.0", "1.0.7.0", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("mhrun400.dll", "4.1.0.0", "4.1.0.5", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("msafinx.dll", "1.0.0.0", "1.10.0.0", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("msajt112.dll", "1.99.0.1605", "1.99.0.1605", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("msajt200.dll", "2.50.0.1606", "2.50.0.1606", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("pdqcommX.dll", "2.11.7.4", "2.11.7.4", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("qpro200.dll", "3.50.0.0", "3.50.0.0", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("Sscan.dll", "1.0.4.2", "1.0.0.0", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("vbdb300.dll", "3.0.5.29", "3.0.5.29", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("vbrun300.dll", "3.0.5.38", "3.0.5.38", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("vlinklib.dll", "none", "none", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("wbtrcall.dll", "none", "none", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If

        rstat = GetvInfo("cmdialog.vbx", "3.0.0.0", "2.1.0.5", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("csspin.vbx", "3.50.0.0", "3.50.0.0", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("cstext.vbx", "3.50.0.0", "3.50.2.0", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("gauge.vbx", "2.0.9000.1", "2.0.9000.1", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("mhggrp.vbx", "4.1.0.0", "4.1.0.8", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("muscle.vbx", "2.10.0.48", "2.10.0.48", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("pdqcomm2.vbx", "2.11.6.4", "2.11.6.4", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("sbc.vbx", "2.1.0.0", "2.1.1.4", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("sbceasy.vbx", "2.1.0.0", "2.1.1.12", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("threed.vbx", "3.0.0.0", "3.0.1.0", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("truegrid.vbx", "2.0.0.85", "2.0.0.85", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("vsvbx.vbx", "5.0.0.30", "5.0.0.30", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If
        rstat = GetvInfo("sbckbd.vbx", "2.1.0.0", "2.1.1.6", 0, newer_dll)
        If Not (rstat) Then
            init = 0
        End If

Exit_init:
        On Error Resume Next
        Exit Function

Err_init:
        MsgBox(ErrorToString(), MsgBoxStyle.OkOnly, "")
        Resume Exit_init
    End Function

    ''' <summary>
    ''' Returns -1 when the file was copied into the system directory and 0 when the user cancels.
    ''' The directory lookups are cached in module fields for later calls.
    ''' </summary>
    Public Function Rename_Old_Dll(ByRef dll As String) As Short
        On Error GoTo Err_Rename_Old_Dll
        Dim retval As Short
        Dim Length As Short
        Dim Bytes As Short
        Dim TheOfStruct As OF_STRUCTURE
        Dim sourceloc As String
        Dim destloc As String
        Dim sname As Short
        Dim namefnd As Short
        Dim NullChar As Short
        Dim path As String
        Dim dirpath As String
        Dim dname As String
        Dim wbuff As String

        retval = 0

        ' Filled only on the first call. A trailing backslash is added and the text is upper-cased
        ' so it can be compared with dirpath below.
        If WindowsSysDir = "" Then
            wbuff = New String(vbNullChar, 255)
            Length = GetSystemDirectory(wbuff, Len(wbuff))
            WindowsSysDir = UCase(Left(wbuff, Length) & "\")
        End If
        If WindowsDir = "" Then
            wbuff = New String(vbNullChar, 255)
            Length = GetWindowsDirectory(wbuff, Len(wbuff))
            WindowsDir = UCase(Left(wbuff, Length) & "\")
        End If
        'Does The file exist? If the File exists, does the extracted path appear valid?
        'Find out start of Path Names. Start with windows\SYSTEM
        'end with C:\Windows TimeSlice on the \ to get directory. Does the desired path.
        Bytes = OpenFile(dll, TheOfStruct, OF_EXIST)
        If Bytes = FILE_NOT_FOUND Then
            path = ""
        Else
            NullChar = InStr(TheOfStruct.szPathName, Chr(0))
            path = Left(TheOfStruct.szPathName, NullChar - 1)
        End If
        If Len(path) Then
            ' Walks to the last backslash, so dirpath keeps its trailing backslash, e.g.
            ' "D:\WINDOWS\SYSTEM\X.DLL" gives "D:\WINDOWS\SYSTEM\".
            sname = InStr(path, "\")
            Do Until sname <= 0
                namefnd = sname
                sname = InStr(sname + 1, path, "\")
            Loop
            dirpath = UCase(Left(path, namefnd))

            ' A rename is offered only for a file outside drive C that sits in the system
            ' directory, the Windows directory or the application directory.
            If Left(dirpath, 2) <> "C:" Then

                'LOOK TO MARGINAL. RIDICULOUS EXCEPTION LEFT IN HARD-CODED.
                Select Case dirpath
                    Case WindowsSysDir, WindowsDir, UCase(My.Application.Info.DirectoryPath & "\")
                        retval = 1
                End Select
            End If

            If retval Then
                sname = InStr(dll, ".")
                ' dname keeps the dot, so "vbrun300.dll" becomes "VBRUN300.WDL".
                dname = UCase(Left(dll, sname))
                destloc = dirpath & dname & "WDL"
                ' Style 1 + 64 means OK/Cancel with an information icon; the result is 1 for OK
                ' and 2 for Cancel.
                NullChar = MsgBox(I18N(97, "An older version of ") & dll & I18N(98, " has been found on your system") & Chr(13) & _
                                   I18N(99, "Compass is renaming this old file to ") & destloc & Chr(13) & _
                                   I18N(100, "and will copy the newer version into your system directory"), 1 + 64, "Rename_Old_Dll")
                Select Case NullChar
                    Case 1
                    Case 2
                        Rename_Old_Dll = 0
                        Exit Function
                End Select
                'Perform A rename!!!
                If vbFileExists(destloc) Then
                    My.Computer.FileSystem.DeleteFile(destloc)
                End If
                Rename(path, destloc)
            End If
        End If

        ' In development, the source folder comes from the session option; otherwise it is the dll
        ' folder next to the application folder.
        If gDevelop Or (My.Application.Info.DirectoryPath = "C:\WORKDIR\DL\SHELL") Then
            sourceloc = (gobjSession.getOption("programs", "gEXEPath", My.Application.Info.DirectoryPath & "\", "\")) & "..\dll\" & dll
        Else
            sourceloc = My.Application.Info.DirectoryPath & "\" & "..\dll\" & dll
        End If
        ' The copy runs whether or not a rename happened, and its target is always the system
        ' directory.
        FileCopy(sourceloc, WindowsSysDir & dll)
        Rename_Old_Dll = -1
        Exit Function

Exit_Rename_Old_Dll:
        Rename_Old_Dll = retval
        Exit Function

Err_Rename_Old_Dll:
        Select Case Err.Number
            ' Error 55 is raised when the file is already open, for example a library still loaded
            ' by another application.
            Case 55     'Cannot Make a backup of an open file.
                NullChar = MsgBox(I18N(420, "Compass cannot make a backup copy an open file") & Chr(13) & _
                                   I18N(421, "A newer copy of ") & dll & I18N(422, " is necessary to run Compass") & Chr(13) & _
                                   I18N(423, "Please close out of all other Windows Applications so a newer revision of this file can be copied") & Chr(13) & _
                                   I18N(424, "A backup of this file will be maintained"), 64, "Rename_Old_Dll")
            Case 53     'File Not Found.
                ' For a file that is not found, sourceloc is shown so the missing copy source can
                ' be identified.
                NullChar = MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString() & Chr(13) & sourceloc, 16, "Rename_Old_Dll")
            Case Else
                NullChar = MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), 16, "Rename_Old_Dll")
        End Select
        Rename_Old_Dll = 0
        Resume Exit_Rename_Old_Dll
        Resume
    End Function
End Module
