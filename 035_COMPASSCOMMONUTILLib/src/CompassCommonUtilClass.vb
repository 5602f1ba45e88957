' The larger program's COMPASSCOMMONUTILLib: the print-setup dialog and the system default printer.

Public Class CompassCommonUtilClass
    ''' <summary>
    ''' Shows the print-setup dialog on the program's printer ([PrinterInfo] CompassDefaultPrinter,
    ''' else the default printer) and saves the printer chosen there, which the callers read back.
    ''' </summary>
    Public Sub ShowPrintSetupDlg()
        Dim objIni As New SystemUtilityDNET.clsIniFile
        Dim strPrinter As String = Trim(objIni.ini_get("PrinterInfo", "CompassDefaultPrinter", ""))
        Using objDlg As New PrintDialog
            objDlg.PrinterSettings = New PrinterSettings
            If strPrinter <> "" Then objDlg.PrinterSettings.PrinterName = strPrinter
            If objDlg.ShowDialog() = DialogResult.OK Then
                objIni.ini_write("PrinterInfo", "CompassDefaultPrinter", objDlg.PrinterSettings.PrinterName)
            End If
        End Using
    End Sub

    Public Sub GetDefaultPrinterName(ByRef strPrinterName As String)
        strPrinterName = New PrinterSettings().PrinterName
    End Sub

    ''' <summary>Makes the named printer the user's default printer (CUPS lpoptions; printui on Windows).</summary>
    Public Sub SetDefaultPrinter(ByVal strPrinterName As String)
        Dim objStart As ProcessStartInfo
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            objStart = New ProcessStartInfo("lpoptions", "-d """ & strPrinterName & """")
        Else
            objStart = New ProcessStartInfo("rundll32", "printui.dll,PrintUIEntry /y /n """ & strPrinterName & """")
        End If
        objStart.UseShellExecute = False
        Using objProcess As Process = Process.Start(objStart)
            objProcess.WaitForExit()
        End Using
    End Sub
End Class
