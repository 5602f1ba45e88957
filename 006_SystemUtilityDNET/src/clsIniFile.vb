' Reads and writes INI-style profile files line by line in managed code, keeping the parameter
' shapes of the kernel32 profile calls. The instance wrappers fix the file: ini_write and ini_get
' use a Storage path relative to the current directory, while the _16 versions use download.ini in
' the Windows directory.
Imports System.Runtime.InteropServices

<ProgId("clsIniFile_NET.clsIniFile")> _
Public Class clsIniFile

    ''' <summary>
    ''' kernel32's profile routines, in managed code. A file name without a folder is looked for in the
    ''' Windows directory; names and sections match without regard to case.
    ''' </summary>
    Public Shared Function WritePrivateProfileString(ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpString As String, _
    ByVal lpName As String) As Integer
        Dim lines As New List(Of String)
        Dim path As String = ProfilePath(lpName)
        ' sectionEnd is the insertion index: one past the last non-blank line of the matching
        ' section, or -1 while that section is unseen.
        Dim i As Integer, sectionEnd As Integer = -1
        If IO.File.Exists(path) Then lines.AddRange(IO.File.ReadAllLines(path))
        For i = 0 To lines.Count - 1
            If lines(i).Trim().StartsWith("[") Then
                ' The next header closes the section. Example: for "[A]", "x=1", "", "[B]",
                ' writing A/y gives sectionEnd 2, so "y=2" lands after "x=1" and before the blank
                ' line.
                If sectionEnd >= 0 Then Exit For
                If String.Compare(lines(i).Trim().Trim("["c, "]"c), lpApplicationName, True) = 0 Then sectionEnd = i + 1
            ElseIf sectionEnd >= 0 And lines(i).Trim() <> "" Then
                sectionEnd = i + 1
                If String.Compare(lines(i).Split("="c)(0).Trim(), lpKeyName, True) = 0 Then
                    ' An existing key line is removed and its index reused, so the replacement
                    ' keeps the old position; a Nothing lpString leaves the key deleted and, if
                    ' the section is missing, appends only the header.
                    lines.RemoveAt(i)
                    sectionEnd = i
                    Exit For
                End If
            End If
        Next
        If sectionEnd < 0 Then
            lines.Add("[" & lpApplicationName & "]")
            sectionEnd = lines.Count
        End If
        If lpString IsNot Nothing Then lines.Insert(sectionEnd, lpKeyName & "=" & lpString)
        IO.File.WriteAllLines(path, lines.ToArray())
        ' Success is reported as 1; I/O errors surface as exceptions instead.
        WritePrivateProfileString = 1
    End Function

    Public Shared Function GetPrivateProfileString(ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpDefault As String, _
    ByRef lpReturnedString As String, ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer
        Dim inSection As Boolean
        Dim path As String = ProfilePath(lpFileName)
        If IO.File.Exists(path) Then
            For Each line As String In IO.File.ReadAllLines(path)
                line = line.Trim()
                If line.StartsWith("[") Then
                    ' Every header switches inSection, so only keys between the matching header
                    ' and the next header are considered, and the first match wins.
                    inSection = String.Compare(line.Trim("["c, "]"c), lpApplicationName, True) = 0
                ElseIf inSection And line.Contains("=") AndAlso String.Compare(line.Split("="c)(0).Trim(), lpKeyName.Trim(), True) = 0 Then
                    ' The value is everything after the first "=", trimmed: "Path = C:\a=b" gives
                    ' "C:\a=b".
                    lpDefault = line.Substring(line.IndexOf("=") + 1).Trim()
                    Exit For
                End If
            Next
        End If
        ' The result is capped at nSize - 1 characters, so a 1024-character buffer yields at most
        ' 1023, and that length is returned.
        lpReturnedString = Left(lpDefault, nSize - 1)
        GetPrivateProfileString = Len(lpReturnedString)
    End Function

    Private Shared Function ProfilePath(ByVal lpFileName As String) As String
        ' A name containing either slash is kept as given, so relative names resolve against the
        ' current directory; backslashes then become the platform separator.
        If InStr(lpFileName, "\") = 0 And InStr(lpFileName, "/") = 0 Then lpFileName = Environ("windir") & "\" & lpFileName
        ProfilePath = lpFileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    Public Sub ini_write(ByVal section As String, ByVal key As String, ByVal stringvalue As Object)
        Dim val As String
        Dim datLen As Integer
        ' Conversion keeps Nothing as Nothing, so passing Nothing deletes the key.
        val = stringvalue
        datLen = WritePrivateProfileString(section, key, val, "..\\Storage\\Download32.ini")
        If datLen = 0 Then
            Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error())
        End If
    End Sub

    Public Sub ini_write_16(ByVal section As String, ByVal key As String, ByVal stringvalue As Object)
        Dim val As String
        Dim datLen As Integer
        val = stringvalue
        datLen = WritePrivateProfileString(section, key, val, "download.ini")
        If datLen = 0 Then
            Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error())
        End If
    End Sub

    Public Function ini_get(ByVal section As String, ByVal key As String, Optional ByVal Default_Renamed As String = "") As String

        On Error GoTo hell

        Dim datLen As Integer
        Dim buffer As String
        Dim ans16 As String
        ' The buffer only sets nSize to 1024; GetPrivateProfileString replaces it by reference
        ' with the exact result, and an empty stored value also falls back to the default.
        buffer = New String(vbNullChar, 1024)
        datLen = GetPrivateProfileString(section, key, Default_Renamed, buffer, Len(buffer), "..\\Storage\\Download32.ini")
        If datLen <= 0 Then
            ans16 = Default_Renamed
        Else
            ans16 = Left(buffer, datLen)
        End If
        ini_get = ans16

done:
        Exit Function

hell:
        ' On an error, ini_get has not yet been assigned, so the function returns Nothing rather
        ' than the default.
        Dim lResume As Integer = Err.Number
        Resume done
    End Function

    Public Function ini_get_16(ByVal section As String, ByVal key As String, ByVal Default_Renamed As String) As String

        On Error GoTo hell

        Dim datLen As Integer
        Dim buffer As String
        Dim ans16 As String
        buffer = New String(vbNullChar, 1024)
        datLen = GetPrivateProfileString(section, key, Default_Renamed, buffer, Len(buffer), "download.ini")
        If datLen <= 0 Then
            ans16 = Default_Renamed
        Else
            ans16 = Left(buffer, datLen)
        End If
        ini_get_16 = ans16

done:
        Exit Function

hell:
        Dim lResume As Integer = Err.Number
        Resume done
    End Function

    Private Sub Class_Initialize_Renamed()

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub


End Class
