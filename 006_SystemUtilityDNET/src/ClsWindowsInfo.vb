' Reports on the Windows platform: isVista tests for major version 6 or later, and Is64bit reads
' the machine's processor architecture from the registry; both return False when an error occurs.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

<ProgId("ClsWindowsInfo_NET.ClsWindowsInfo")> _
Public Class ClsWindowsInfo

    Public Function isVista() As Boolean

        On Error GoTo hell

        Dim blnValue As Boolean = False

        If Environment.OSVersion.Version.Major >= 6 Then
            Return True
        End If

hell:
        Return blnValue

    End Function

    '64bit check
    Public Function Is64bit() As Boolean
        On Error GoTo hell

        Dim Value As Boolean = False

        Dim reg As RegistryKey

        reg = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment", False)
        Dim arch As Object = reg.GetValue("PROCESSOR_ARCHITECTURE")

        ' Any value other than X86, for example AMD64, counts as 64-bit.
        If UCase(Trim(arch)) <> "X86" Then
            Return True
        End If

hell:
        Return Value

    End Function

End Class
