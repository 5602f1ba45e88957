Imports System.Runtime.InteropServices

<ProgId("clsIniFile_NET.clsIniFile")> _
Public Class clsIniFile

    ''' <summary>
    ''' The A aliases pass ANSI strings, so characters outside the current code page may not
    ''' survive.
    ''' </summary>
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias _
    "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpString As String, _
    ByVal lpName As String) As Integer

    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias _
    "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, ByVal lpDefault As String, _
    ByVal lpReturnedString As String, ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer

    Public Sub ini_write(ByVal section As String, ByVal key As String, ByVal stringvalue As Object)
        Dim val As String
        Dim datLen As Integer
        ' A Nothing value reaches the API as null, which deletes the key from its section.
        val = stringvalue
        ' The relative path is resolved against the process's current directory, not the assembly
        ' folder.
        datLen = WritePrivateProfileString(section, key, val, "..\\Storage\\Download32.ini")
        If datLen = 0 Then
        End If
    End Sub

    Public Sub ini_write_16(ByVal section As String, ByVal key As String, ByVal stringvalue As Object)
        Dim val As String
        Dim datLen As Integer
        val = stringvalue
        ' With no path, Windows looks for this file in the Windows directory.
        datLen = WritePrivateProfileString(section, key, val, "download.ini")
        If datLen = 0 Then
        End If
    End Sub

    Public Function ini_get(ByVal section As String, ByVal key As String, ByVal Default_Renamed As String) As String

        On Error GoTo hell

        Dim datLen As Integer
        Dim buffer As String
        Dim ans16 As String
        ' Values longer than 1023 characters are truncated. The return value counts only the
        ' characters copied, so Left keeps "abc" when datLen is 3.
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

' The function result was never assigned, so an error returns Nothing and the error number is
' dropped.
hell:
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
