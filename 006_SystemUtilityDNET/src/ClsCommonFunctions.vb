' Answers two questions from the Windows version, a product-release flag read through a COM
' object, the processor identifier in the registry and the caller's administrator role: can 16-bit
' programs run, and does a grid need refreshing (the latter taken from ClsWindowsInfo.isVista). On
' Error jumps turn any failure into a fixed fallback value.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Security.Principal

<ProgId("ClsCommonFunctions_NET.ClsCommonFunctions")> _
Public Class ClsCommonFunctions

    Public Function Support16BitApps() As Boolean
        On Error GoTo hell

        ' Has the OS gotten to the point where 16 bit is not supported
        Dim blnAnswer As Boolean = True
        ' Any failure below, such as the COM object or the processor registry key being
        ' unavailable, ends at hell and returns True.
        Dim objProdRelease As FIXEDDBCACHELib.ProductRelease = New FIXEDDBCACHELib.ProductReleaseClass

        Dim dblLowVal As Double = 0
        Dim intReleased As Short = 0

        If Not objProdRelease Is Nothing Then
            objProdRelease.IsCurrentRelease("ADT", intReleased)
            ' A released "ADT" raises the minor-version floor to 2: on version 6.1, 1 < 2, so
            ' control falls through to the processor check.
            If intReleased = 1 Then
                dblLowVal = 2
                objProdRelease = Nothing
            End If
        End If

        If Environment.OSVersion.Version.Major >= 6 And _
           Environment.OSVersion.Version.Minor >= dblLowVal Then

            Return False
        Else


            If Registry.LocalMachine.OpenSubKey("Hardware\Description\System\CentralProcessor\0").GetValue("Identifier").ToString.Contains("x86") Then

                'Is a 32 bit so check if we are admin.

                If intReleased = 1 Or Environment.OSVersion.Version.Major >= 6 Then
                    Dim sysIdentity As WindowsIdentity = WindowsIdentity.GetCurrent

                    Dim winPrincipal As WindowsPrincipal = New WindowsPrincipal(sysIdentity)

                    If winPrincipal.IsInRole(WindowsBuiltInRole.Administrator) = True Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return True
                End If

            Else
                Return False
            End If
        End If

hell:
        Return blnAnswer

    End Function

    Public Function RefreshGrid() As Boolean

        On Error GoTo hell

        Dim objWinInfo As New ClsWindowsInfo
        Dim bln64 As Boolean = False

        If Not objWinInfo Is Nothing Then
            bln64 = objWinInfo.isVista
            objWinInfo = Nothing
        Else
            Return True
        End If

hell:
        Return bln64

    End Function

End Class
