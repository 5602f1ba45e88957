' Writes a tab-separated report of user code updates to a file the user picks, and fits the main
' window's menus and toolbar to the edition flags. SaveUserCodeUpdationDetails reads the installed
' path from the INI file and asks for a file name through cmnSaveSave. It then writes a header
' whose dates use the pattern from GetCurrentSystemFormat, followed by one line per user_codeinfo
' row, with GetStatus turning the status code into text. UpdateControlsForEvdario hides, renames
' and moves controls according to g_IsEvdario, g_IsIntl, g_IsPAC, g_IsNorvibex and g_IsBRARANIX.
' The click handlers mark the chosen toolbar button and then open a form or start a helper
' executable under the installed path.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form
#Region " Windows API Constants "
#End Region
#Region " Windows API Structures "
    ''' <summary>
    ''' Follows the field order of the Windows MSG structure: window handle, message id, two
    ''' parameters, time and the cursor point as POINTAPI.
    ''' </summary>
    Private Structure msg
        Dim hwnd As Integer
        Dim message As Integer
        Dim wParam As Integer
        Dim lParam As Integer
        Dim Time As Integer
        Dim pt As POINTAPI
    End Structure
#End Region

    'Added for Defect # 788 ; To export the User code details to a report file.
    Public Sub SaveUserCodeUpdationDetails(ByVal frmDate As Date, ByVal toDate As Date)
        ' Any runtime error jumps to ErrHandler, which logs it, closes the output file if one was
        ' opened and, for error 70, asks the user to close the file and try again.
        On Error GoTo ErrHandler

        Dim index As Integer
        Dim lclfileNumber As Integer
        Dim rsData As ADODB.Recordset
        Dim rsCombo As ADODB.Recordset
        Dim strCurrentFormat As String
        Dim MyDate1 As Date
        Dim MyDate2 As Date
        Dim intFile As Integer
        Dim ret As DialogResult
        Dim IniFile As SystemUtilityDNET.clsIniFile
        Dim FilePath As String
        Dim strstars As String, strsql As String

        LogTraceInfo(0, "Download32.exe -> frmMDI.frm->SaveUserCodeUpdationDetails", "Function ENTRY")

        ' The date pattern is read once here and reused for the report date, the two range dates
        ' and every row's timestamps.
        strCurrentFormat = GetCurrentSystemFormat()
        MyDate1 = frmDate
        MyDate2 = toDate

        IniFile = New SystemUtilityDNET.clsIniFile
        If IniFile Is Nothing Then
            GoTo NormalExit
        End If

        ' The default file name is built under the Log folder of this path, so InstalledPath
        ' "d:\app" suggests "d:\app\Log\UsrCodUpdReport".
        FilePath = IniFile.ini_get("InstallationInfo", "InstalledPath", "c:\compass") 'Unhandle Exceptional Error
        IniFile = Nothing

        ' Then assign it to the filename for saving....
        cmnSaveSave.Filter = I18N(63, "Excel Documents(*.Xls)|*.Xls") ' "Excel Documents(*.Xls)|*.Xls"
        cmnSaveSave.FileName = FilePath & "\Log\UsrCodUpdReport"
        ret = cmnSaveSave.ShowDialog
        ' Cancelling returns before any file number is taken, so no file is created or
        ' overwritten.
        If ret = DialogResult.Cancel Then
            GoTo NormalExit
        End If

        ' index stays 0 until this point, and ErrHandler tests index <> 0 to decide whether there
        ' is a file to close.
        index = FreeFile
        FileOpen(index, cmnSaveSave.FileName, OpenMode.Output)

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' Only the last three characters are compared, in upper case: "Report.xls" gives "XLS" and
        ' empty separator lines, while "Report.txt" gives "TXT" and an 80-dash rule.
        If UCase(VB.Right(cmnSaveSave.FileName, 3)) <> "XLS" Then
            strstars = "--------------------------------------------------------------------------------"
        Else
            strstars = ""
        End If

        PrintLine(index, strstars)
        PrintLine(index, "" & vbTab & vbTab & "           " & "User Code Updation details")
        PrintLine(index, strstars)
        PrintLine(index, "This report provides the details of accounts for which user codes have been updated.")
        PrintLine(index, "Report Date: " & vbTab & VB6.Format(Now, strCurrentFormat & " hh:mm:ss AMPM"))
        PrintLine(index, "Database Name: " & vbTab & g_DbName)
        ' The User line is written only when an operator object is set, so the header can be one
        ' line shorter.
        If Not gObjCurrentOperator Is Nothing Then
            PrintLine(index, "User: " & vbTab & UCase(gObjCurrentOperator.Name))
        End If
        PrintLine(index, strstars)
        PrintLine(index, "From Date: " & vbTab & VB6.Format(MyDate1, strCurrentFormat))
        PrintLine(index, "To Date: " & vbTab & VB6.Format(MyDate2, strCurrentFormat))

        PrintLine(index, strstars)
        PrintLine(index, "========== User Code Updation Details ==========")
        PrintLine(index, strstars)
        ' The column order here matches the order of the fields printed for each data row below,
        ' so the tabs line the two up.
        PrintLine(index, "Sl. No." & vbTab & Space(5) & "Recv-Acct#" & Space(24) & vbTab & "Data" & Space(8) & "" & Space(13) & vbTab & "Status" & Space(28) & vbTab & "Log_Info" & Space(68) & vbTab & "Create_Date" & Space(68) & vbTab & "Updated_Date")
        PrintLine(index, strstars)
        lclfileNumber = 0

        Dim blnResult As Boolean
        Dim StartDate As Date
        Dim EndDate As Date
        Dim counter As Integer
        Dim count As Integer
        counter = 0
        count = 0
        strsql = ""

        ' The WHERE clause has no parentheses, so it returns rows with Updated_Date in the range
        ' plus every row whose Updated_Date is null, whatever its date.
        strsql = "SELECT Rcvr_Grp,acc_num,Data, Status,Log_Info,Created_Date,Updated_Date FROM user_codeinfo WHERE"

        ' ODBC_DateToSQL renders both bounds, and both are whole Date values passed in by the
        ' caller.
        strsql = strsql & " Updated_Date BETWEEN " & ODBC_DateToSQL(MyDate1) & " AND " & ODBC_DateToSQL(MyDate2)
        strsql = strsql & " OR Updated_Date IS NULL"

        LogTraceInfo(0, "Download32.exe -> frmMDI.frm->SaveUserCodeUpdationDetails", "strSQL = " & strsql)

        rsData = GetDownloadRecords(strsql, False)
        ' Rows are printed only when gODBC is nonzero and the recordset reports at least one
        ' record; otherwise only the header reaches the file.
        If gODBC <> 0 Then
            If rsData.RecordCount > 0 Then
                While (rsData.EOF = False)
                    ' The serial number is counter + 1, so the third row prints 3. The group and
                    ' account are joined by "-" and Chr(160), a non-breaking space. The status
                    ' code goes through GetStatus, and both dates get the short pattern plus time.
                    PrintLine(index, (counter + 1 & vbTab & Space(5) & rsData.Fields("Rcvr_Grp").Value & "-" & Chr(160) & rsData.Fields("acc_num").Value & Space(10) & vbTab & " " & rsData.Fields("Data").Value & Space(10) & vbTab & GetStatus(CType(rsData.Fields("Status").Value, Integer)) & Space(10) & vbTab & rsData.Fields("Log_Info").Value & Space(10) & vbTab & VB6.Format(rsData.Fields("Created_Date").Value, strCurrentFormat & " hh:mm:ss AMPM") & Space(10) & vbTab & VB6.Format(rsData.Fields("Updated_Date").Value, strCurrentFormat & " hh:mm:ss AMPM")))
                    counter = counter + 1
                    rsData.MoveNext()
                End While
            End If
        End If

        ' The file is closed before the message so it is complete when the user opens it.
        FileClose(index)

        FrmReports.Close()

        ' counter equals the number of data rows printed; at zero the header-only file still
        ' exists and the user is told no accounts were found.
        If counter >= 1 Then
            MessageBox.Show("UserCodeUpdation information has been successfully exported to ." & cmnSaveSave.FileName, "UserCode Updation - Report:")
            LogTraceInfo(0, "Download32.exe -> frmMDI.frm->SaveUserCodeUpdationDetails", "UserCodeUpdation information has been successfully exported to..." & Space(13) & vbCr & "File Name: " & cmnSaveSave.FileName)
        Else
            MessageBox.Show("There are no user code updated accounts available in Compass for the selected interval.", "UserCode Updation - Report:")
            LogTraceInfo(0, "Download32.exe -> frmMDI.frm->SaveUserCodeUpdationDetails", "There are no active Customer data available in Compass...")
        End If

' Reached after success and after a cancel; the recordset references are dropped here.
NormalExit:

        LogTraceInfo(0, "Download32.exe -> frmMDI.frm->SaveUserCodeUpdationDetails", "Function EXIT")
        If Not rsCombo Is Nothing Then
            rsCombo = Nothing
        End If
        If Not rsData Is Nothing Then
            rsData = Nothing
        End If
        Exit Sub

ErrHandler:
        LogTraceError(0, "****ERROR***Download32.exe -> frmMDI.frm->SaveUserCodeUpdationDetails", Err.Description, Err.Number)
        If index <> 0 Then
            FileClose(index)
        End If
        ' Error 32755 leaves quietly, error 70 shows the close-and-retry prompt, and any other
        ' number is only logged.
        Select Case Err.Number
            Case 32755
                Exit Sub
            Case 70
                MsgBox(I18N(42, "Please Close the ") & vbCr & cmnSaveSave.FileName & vbCr & I18N(43, "Then, try it once again..."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        End Select
    End Sub
    ''' <summary>
    ''' Maps status codes 0 to 3 to fixed English text; any other value, such as 7, gives "Unknown".
    ''' </summary>
    Private Function GetStatus(ByVal statusID As Integer) As String
        On Error GoTo ErrHandler

        Select Case statusID
            Case 0 ' pending
                GetStatus = "Pending"
            Case 1 ' Failed
                GetStatus = "Failed"
            Case 2 ' Success
                GetStatus = "Success"
            Case 3 ' In Progress
                GetStatus = "In Progress"
            Case Else ' Unknown
                GetStatus = "Unknown"
        End Select

        Exit Function
ErrHandler:
        LogTraceError(0, "****ERROR***Download32.exe -> frmMDI.frm->GetStatus", Err.Description, Err.Number)
        Select Case Err.Number
            Case 32755
                Exit Function
            Case 70
                MsgBox(I18N(42, "Please Close the ") & vbCr & cmnSaveSave.FileName & vbCr & I18N(43, "Then, try it once again..."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Exit Function
        End Select

    End Function
    ''' <summary>
    ''' Runs its steps in order: Evdario renames and hides, the company list fetch, the Intl/Evdario
    ''' block that rearranges the toolbar, a second Evdario hide, BRARANIX, then Norvibex. The
    ''' handler uses Resume Next, so a failing step is logged and the following steps still run.
    ''' </summary>
    Private Sub UpdateControlsForEvdario()
        On Error GoTo ErrHandler

        If g_IsEvdario Then
            Me.toolbarCustomer.Text = "Panels"
            Me.mnuCustomers.Text = "Panels"
            Me.ToolBarUnattendedJobs.Text = "   Unattended Template Jobs"
            mnuFileReceiverGroup.Visible = False
            Me.mnuTools.Visible = False
            Me.BtnReports.Visible = False
            Me.mnuPrintSetup.Visible = False
            Me.mnuFilePrint.Visible = False
            Me.Seperator6.Visible = False
            Me.mnuToolsDefineImportSources.Visible = False
            Me.mnuToolsExportSubscribers.Visible = False
            Me.mnuToolsSep2.Visible = False
            Me.mnuSetTimeZone.Visible = False
        End If

        Dim objDBProduct As PTDBServerDNET.clsDBProduct = New PTDBServerDNET.clsDBProduct
        ' strCompanies is used only by the Norvibex check near the end.
        Dim strCompanies As String = objDBProduct.get_DBActiveCompaniesNOParents()
        objDBProduct = Nothing

        If g_IsIntl Or g_IsEvdario Then
            mnuConfigureRFJamming.Visible = False
            Me.ToolBarScheduledJobs.Visible = False
            Dim locShedPoint As New Point
            Dim lockjobPoint As New Point
            Dim locUnattendeePoint As New Point
            Dim locReportsPoint As New Point

            ' Each location is read before any is assigned, because the assignments overwrite the
            ' positions that later lines need.
            locShedPoint = Me.ToolBarScheduledJobs.Location
            lockjobPoint = Me.ToolBarUnattendedJobs.Location
            locUnattendeePoint = Me.ToolbarUnAttended.Location
            locReportsPoint = Me.BtnReports.Location

            ' Buttons shift one slot: UnattendedJobs takes the hidden ScheduledJobs slot,
            ' ToolbarUnAttended takes the UnattendedJobs slot, and BtnReports takes the
            ' ToolbarUnAttended slot.
            Me.ToolBarUnattendedJobs.Location = locShedPoint
            Me.ToolbarUnAttended.Location = lockjobPoint
            Me.BtnReports.Location = locUnattendeePoint

            If g_IsEvdario Then
                ' For Evdario, polling_server fills the slot BtnReports left free.
                Me.polling_server.Location = locReportsPoint
                Me.polling_server.Visible = True
            ElseIf g_IsPAC Then
                mnuLang.Visible = False
                mnuFileParser.Visible = True
                mnuToolsImportSCSeriesAccount.Visible = False
                mnuSetTimeZone.Visible = False
                BtnReports.Visible = False
                ' For PAC, BtnReports is hidden and polling_server takes the slot BtnReports would
                ' have moved into.
                polling_server.Location = locUnattendeePoint
                polling_server.Visible = True
                polling_server.Text = "Message Broadcast"
                mnuFileIPAddress.Visible = False
                mnuToolsRenameReceiver.Visible = False
                mnuToolsSep5.Visible = False
                mnuFileReceiverGroup.Visible = False
                seperator5.Visible = False
                Dim installationMode As String
                ' The dataserver configuration item and its separator are shown only when the
                ' registry value InstallationType equals "Server".
                installationMode = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Honeywell\Installation_Compass").GetValue("InstallationType")
                If installationMode = "Server" Then
                    Me.ConfigureDataserverToolStripMenuItem.Visible = True
                    Me.ToolStripSeparator7.Visible = True
                End If
                mnuToolsExportAccount.Visible = False
                mnuToolsImportAccount.Visible = False
                ToolStripSeparator5.Visible = False
                mnuExportAccount.Visible = False
                mnuToolsSep2.Visible = False
                mnuMigrateAccount.Visible = False

            End If
            mnuOption.Visible = False
        ElseIf g_IsNorvibex Then
            ' This applies only when neither g_IsIntl nor g_IsEvdario is set, because it is the
            ' ElseIf of that block.
            Me.ToolStripSeparator7.Visible = True
        End If


        ' This runs after the Intl block, so these items stay hidden for Evdario whatever that
        ' block did. It also hides mnuOption.
        If g_IsEvdario Then
            mnuFileReceiverGroup.Visible = False
            mnutools.Visible = False
            BtnReports.Visible = False
            mnuPrintSetup.Visible = False
            mnufileprint.Visible = False
            Seperator6.Visible = False
            mnuToolsDefineimportsources.Visible = False
            mnutoolsexportsubscribers.Visible = False
            mnutoolssep2.Visible = False
            mnuoption.Visible = False
            mnuSetTimeZone.Visible = False
        End If

        If g_IsBRARANIX Then
            mnuSetTimeZone.Visible = False
            mnuConfigureRFJamming.Visible = False
        End If

        If g_IsNorvibex Then
            ' polling_server is shown only when IsCompanyActive reports company 105 in the list
            ' fetched at the start.
            If IsCompanyActive(105, strCompanies) Then
                Me.polling_server.Visible = True
            End If
        End If


        Exit Sub


ErrHandler:
        LogTraceError(0, "Download32.exe -> frmcustomer.frm->UpdateControlsForPiranha", Err.Description, Err.Number)
        Resume Next
    End Sub


    Private Sub BtnReports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnReports.Click
        ' Every toolbar button is reset to the base blue (22,101,163) and this one gets the
        ' lighter blue (42,149,218), then FrmReports opens modally.
        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        Me.BtnReports.BackColor = System.Drawing.Color.FromArgb(42, 149, 218)
        FrmReports.ShowDialog()
    End Sub

    Private Sub mnuReports_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReports.Click

    End Sub

    Private Sub mnuTools_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTools.Click

    End Sub

    Private Sub polling_server_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles polling_server.Click
        ' Uses the same highlight scheme as BtnReports_Click, and BtnReports is reset here as
        ' well.
        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        BtnReports.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        Me.polling_server.BackColor = System.Drawing.Color.FromArgb(42, 149, 218)

        Dim objInstalled As SystemUtilityDNET.clsIniFile
        Dim sBasePath As String
        Dim sCmdLine As String

        objInstalled = New SystemUtilityDNET.clsIniFile
        ' The default here differs from the report's default; for example, base
        ' "c:\compass\Database" gives "c:\compass\Database\DLL32\EvdarioJobReader.exe" for non-PAC
        ' editions.
        sBasePath = objInstalled.ini_get("InstallationInfo", "InstalledPath", "c:\compass\Database")
        objInstalled = Nothing
        ' PAC starts SMSBroadcast.exe through StartChildAppSynchronous. Every other edition starts
        ' EvdarioJobReader.exe through StartChildAppASynchronous.
        If g_IsPAC Then
            sCmdLine = sBasePath & "\Dll32\SMSBroadcast.exe"
            SMSBroadcastProcedure(sCmdLine)
        Else
            sCmdLine = sBasePath & "\DLL32\EvdarioJobReader.exe"
            ChildApp.StartChildAppASynchronous(sCmdLine, 0, False)
        End If
    End Sub
    Private Sub mnuMigrateAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMigrateAccount.Click
        ' All migration work is passed to Frmcustomer.CallMigrate.
        Frmcustomer.CallMigrate()
    End Sub

    Private Sub frmMDI_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Repaints the whole form once, when the user finishes resizing.
        Call Me.Refresh()
    End Sub

    Private Sub SMSBroadcastProcedure(ByVal exe_String As String)
        On Error GoTo Error_Handler
        ' The flag is set before the helper starts. It is cleared here only when the helper fails to start.
        blnModemSetupOpen = True
        ' The path from polling_server_Click is started through ChildApp with the arguments 11 and
        ' False.
        ChildApp.StartChildAppSynchronous(exe_String, 11, False)
done:
        Exit Sub
' Errors from starting the helper are logged and shown to the user.
Error_Handler:
        LogTraceError(0, "****ERROR***Download32.exe -> frmMDI.frm->SMSBroadcastProcedure", Err.Description, Err.Number)
        MsgBox(Err.Description, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        blnModemSetupOpen = False
        GoTo done
    End Sub

    Private Sub ConfigureDataserverToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConfigureDataserverToolStripMenuItem.Click
        ' ShowDialog is modal, so BringToFront runs only after the dialog has closed.
        DS_Configuration.ShowDialog()
        DS_Configuration.BringToFront()
    End Sub

    Private Sub mnuConfigureRFJamming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConfigureRFJamming.Click
        ' Show is modeless, so BringToFront raises the form even if it was already open behind
        ' other windows.
        frmRFJamming.Show()
        frmRFJamming.BringToFront()
    End Sub

    'Added For Defect #1319
    Private Function GetCurrentSystemFormat() As String

        On Error GoTo ErrHandler

        ' The buffer is 256 spaces because GetProfileString copies into the string in place and
        ' returns the count of characters copied.
        Dim strCurrentFormat As String = Space(256)
        Dim returnCount As Integer

        returnCount = GetProfileString("Intl", "sShortDate", "", strCurrentFormat, 256)

        ' A count of zero means no sShortDate value was found, so "mmm/dd/yyyy" is used; otherwise
        ' Left keeps only the copied characters, for example the first 10 characters when the
        ' count is 10.
        If (returnCount <= 0) Then
            strCurrentFormat = "mmm/dd/yyyy"
        Else
            strCurrentFormat = VB.Left(strCurrentFormat, returnCount)
        End If
        GetCurrentSystemFormat = strCurrentFormat

        Exit Function
ErrHandler:
        ' Any error is logged at info level and yields the same "mmm/dd/yyyy" default, so callers
        ' always get a pattern.
        LogTraceInfo(0, "GetCurrentSystemFormat:", Err.Description)
        strCurrentFormat = "mmm/dd/yyyy"
        GetCurrentSystemFormat = strCurrentFormat
    End Function

    Private Sub mnuZoneAlphaMapping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoneAlphaMapping.Click
        On Error GoTo ErrorHandler

        ' ShowDialog blocks until the mapping form closes; any error is only logged.
        frmZoneAlphaMapping.ShowDialog()
        frmZoneAlphaMapping.BringToFront()

NormalExit:
        Exit Sub
ErrorHandler:
        LogTraceInfo(0, "mnuZoneAlphaMapping_Click : ", VB.Err.Description)

    End Sub

End Class
