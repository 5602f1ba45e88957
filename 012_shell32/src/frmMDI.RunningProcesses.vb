' Code in this part of the main MDI form exports an open account to a WDL file and builds the
' warning text that lists child applications still running before the program closes, logs off or
' switches database. It also forwards popup-menu clicks to the grids on FrmMDL and switches the
' customer form's view from the toolbar. Report menus pass a report type to FrmReports through a
' shared field, and the status bar shows the machine's UTC offset. Most handlers read and set
' shared globals rather than passing values, so those globals must be set before the called form
' or method runs.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Data.OleDb
Imports System.Math
Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks the user for a target path, then writes the subscriber's ExportFile bytes to it in
    ''' binary. An existing file is replaced only after the user confirms; answering No leaves it
    ''' untouched. The current drive and folder are restored afterwards, because the save dialog can
    ''' change the working directory.
    ''' </summary>
    Private Sub ExportCompFile(ByVal account_number As String, ByVal mOpenSubscriber As PanelServer.clsSubscriber)
        On Error GoTo eRR111
        Dim filename, initial_dir As String
        Dim filenum As Short
        Dim export_array() As Byte
        Dim i As Integer
        Dim nLocCnt As Integer

        nLocCnt = 0
        Call LogTraceInfo(nLocCnt, "Download32.exe->frmMDI->ExportCompFile", "Function ENTRY")

        initial_dir = CurDir

        CMDialog1Save.DefaultExt = "WDL"
        CMDialog1Save.Title = I18N(46, "Save Exported Account As")

        CMDialog1Save.Filter = I18N(47, "WDL Account (*.WDL)|*.WDL")

        ' The built-in overwrite prompt is off because the code asks its own replace question
        ' below.
        CMDialog1Save.OverwritePrompt = False
        ' Copies this form's g_IsRenvenor flag onto the subscriber before ExportFile is read, so
        ' the export is built with the same setting.
        mOpenSubscriber.g_IsRenvenor = g_IsRenvenor
        ' The default file name keeps at most the last 8 characters of the account number, for
        ' example "1234567890" gives "34567890.WDL".
        If Len(account_number) > 8 Then
            account_number = VB.Right(account_number, 8)
        End If

        CMDialog1Save.FileName = account_number & ".WDL"

        If CMDialog1Save.ShowDialog() = Windows.Forms.DialogResult.OK Then
            filename = CMDialog1Save.FileName
            nLocCnt = 0
            Call LogTraceInfo(nLocCnt, "Download32.exe->frmMDI.frm->mnuToolsExportAccount_Click", "output_file =  " & filename)
            If Dir(filename) <> "" Then
                If MsgBox(I18N(48, "Do you want to replace the existing file : ") & vbNewLine & filename & " ?", MsgBoxStyle.YesNo, "Export Account ") = MsgBoxResult.Yes Then
                    export_array = VB6.CopyArray(mOpenSubscriber.ExportFile)
                    nLocCnt = 0
                    Call LogTraceInfo(nLocCnt, "Download32.exe->frmMDI.frm->mnuToolsExportAccount_Click", " If MsgBox export_array = " & System.Text.Encoding.Unicode.GetString(export_array))
                    filenum = FreeFile()
                    ' The old file is deleted first. A binary FilePut writes over the existing
                    ' bytes without shortening the file, so a longer old file would keep stray
                    ' bytes at its end.
                    Kill(filename)
                    FileOpen(filenum, filename, OpenMode.Binary)
                    FilePut(filenum, export_array)
                    FileClose(filenum)
                Else
                    Exit Sub
                End If
            Else
                export_array = VB6.CopyArray(mOpenSubscriber.ExportFile)
                nLocCnt = 0
                Call LogTraceInfo(nLocCnt, "Download32.exe->frmMDI.frm->mnuToolsExportAccount_Click", "Else of  If MsgBox export_array = " & System.Text.Encoding.Unicode.GetString(export_array))
                filenum = FreeFile()
                FileOpen(filenum, filename, OpenMode.Binary)
                FilePut(filenum, export_array)
                FileClose(filenum)
            End If
            Me.Cursor = Cursors.WaitCursor

            ' Restores the drive (such as "C:") and then the folder saved before the dialog
            ' opened. It runs only when the user confirmed a save.
            ChDrive(Microsoft.VisualBasic.Left(initial_dir, 2))
            ChDir(initial_dir)
        End If
        Me.Cursor = Cursors.Default

        Exit Sub
eRR111:

        ' Any error ends the export; the file is closed, the user is told and the error is logged.
        If filenum <> 0 Then FileClose(filenum)
        MsgBox("The account could not be exported." & vbNewLine & Err.Description, MsgBoxStyle.Critical, "Export Account ")
        Call LogTraceError(0, "Download32.exe -> global.bas->setPrinter", Err.Description, Err.Number)
    End Sub

    Private Sub frmMDI_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout

    End Sub
    ''' <summary>
    ''' Returns the text to show the user when any child application is still open, or Nothing when
    ''' none is. Each check adds one label to AppListName and raises nCount. A check first tests the
    ''' stored handle in a gProcess slot and, only when that is not active, looks the process up by
    ''' name. It also resets the shared panel_in_use to 0.
    ''' </summary>
    Public Function ProcessesRunning(ByVal UnloadMode As Short) As String
        Dim MsgErrString As String
        Dim bReturn As Boolean
        Dim Indx As Short
        Dim nCount As Short
        Dim AppListName() As String

        Dim nAppCount As Short
        nCount = 0
        panel_in_use = 0

        ' The customer's panel application is only listed for UnloadMode 0, 1, 3 or 4; the
        ' template and scheduler entries only for 0, 1 and 3.
        If (UnloadMode = 0 Or UnloadMode = 1 Or UnloadMode = 4 Or UnloadMode = 3) Then
            'Check for Child application in running
            If gPanelExeOpen <> 0 And (Not (g_blnIsPA32) Or g_bLaunch16bitUI) Then
                ' ReDim Preserve grows the array by one each time, so after n additions it has
                ' indexes 0 to n-1 and nCount always equals its length.
                ReDim Preserve AppListName(nCount)
                AppListName(nCount) = I18N(473, "Customer's Panel application")
                nCount = nCount + 1
            End If

        End If

        ' With g_IsEvdario set, the template is never listed here.
        If g_IsEvdario Then
            'No need
        ElseIf (gTemplateExeOpen And (UnloadMode = 0 Or UnloadMode = 1 Or UnloadMode = 3)) Then

            strResInfo = mobjCompassErrRes.Description(744)
            ReDim Preserve AppListName(nCount)
            AppListName(nCount) = I18N(474, "Template")
            nCount = nCount + 1
        End If


        ' gProcessStillActive is reused for every check below, so each check assigns it anew
        ' before testing it.
        Dim gProcessStillActive As Boolean
        Dim ModemSetupID As Short
        'Check for Child application in running
        gProcessStillActive = ProcessStillActive(gProcess(1)) <> 0
        Dim PanelSoftware As Boolean
        PanelSoftware = False

        If Not gProcessStillActive Then
            ' When the stored handle is gone, a running process named "ModemSetup" still counts as
            ' open, for example one started outside this program.
            ModemSetupID = GetExistingProcess("ModemSetup")
            If ModemSetupID > 0 Then gProcessStillActive = True
        End If
        If gProcessStillActive Then
            ReDim Preserve AppListName(nCount)
            AppListName(nCount) = I18N(475, "Modem-Setup Screen")
            nCount = nCount + 1
        End If

        Dim g_FileParserID As Boolean
        'Check for Child application in running
        gProcessStillActive = False
        gProcessStillActive = ProcessStillActive(gProcess(9)) <> 0

        g_FileParserID = False
        If Not gProcessStillActive Then
            ' The firmware/image utility falls back to an IsApplExist check on a fixed identifier
            ' rather than a process name.
            g_FileParserID = IsApplExist("FILEPARSER_B84FF8B6-BC68-4053-9C69-F575311A3421")
            If g_FileParserID = True Then gProcessStillActive = True

        End If
        If gProcessStillActive Then
            ReDim Preserve AppListName(nCount)
            AppListName(nCount) = I18N(476, "Firmware files/Image download Utility")
            nCount = nCount + 1
        End If

        'Check for Child application in running
        gProcessStillActive = ProcessStillActive(gProcess(3)) <> 0

        If Not gProcessStillActive Then
            ModemSetupID = GetExistingProcess("View")
            If ModemSetupID > 0 Then gProcessStillActive = True
        End If
        If gProcessStillActive Then
            ReDim Preserve AppListName(nCount)
            AppListName(nCount) = I18N(477, "Viewer Screen")
            nCount = nCount + 1
        End If

        ' With g_IsEvdario the panel application is always checked and its label depends on
        ' g_SlPanelComm; otherwise it is only checked while no template is open.
        If g_IsEvdario Then
            gProcessStillActive = ProcessStillActive(gProcess(7)) <> 0
            If Not gProcessStillActive Then
                ' IsPanelApplExist is the fallback for the panel application when the gProcess(7)
                ' handle is no longer active.
                bReturn = IsPanelApplExist()

                If bReturn = True Then gProcessStillActive = True
            End If

            If gProcessStillActive Then
                ReDim Preserve AppListName(nCount)
                If g_SlPanelComm Then
                    AppListName(nCount) = I18N(478, "Compass Communications Screen or Panel Application screen")
                Else
                    AppListName(nCount) = I18N(479, "Panel Application 2.0")
                End If

                nCount = nCount + 1
            End If
        ElseIf Not gTemplateExeOpen Then
            'Check for Child application in running
            gProcessStillActive = ProcessStillActive(gProcess(7)) <> 0

            If Not gProcessStillActive Then
                bReturn = IsPanelApplExist()

                If bReturn = True Then gProcessStillActive = True

            End If
            If gProcessStillActive Then
                ReDim Preserve AppListName(nCount)
                AppListName(nCount) = I18N(479, "Panel Application 2.0")
                nCount = nCount + 1
            End If
        End If


        'Check for Child application in running
        gProcessStillActive = ProcessStillActive(gProcess(5)) <> 0
        If gProcessStillActive Then
            ReDim Preserve AppListName(nCount)
            AppListName(nCount) = I18N(480, "Eventlog Viewer Screen")
            nCount = nCount + 1
        End If

        'Check for Child application in running
        Dim gbExportExeOpen As Boolean
        gbExportExeOpen = False
        gProcessStillActive = ProcessStillActive(gProcess(6)) <> 0

        If Not gProcessStillActive Then
            ModemSetupID = GetExistingProcess("LaunchExportUtil")
            If ModemSetupID > 0 Then gProcessStillActive = True
        End If
        If gProcessStillActive Then
            ReDim Preserve AppListName(nCount)
            AppListName(nCount) = I18N(481, "Export Utility")
            nCount = nCount + 1
        End If
        'Check for Child application in running
        If blnSchedulerOpen And (UnloadMode = 0 Or UnloadMode = 1 Or UnloadMode = 3) Then
            ReDim Preserve AppListName(nCount)
            AppListName(nCount) = I18N(482, "Scheduler Screen")
            nCount = nCount + 1
        End If

        'Check for Child application in running
        gProcessStillActive = ProcessStillActive(gProcess(11)) <> 0
        If Not gProcessStillActive Then
            ModemSetupID = GetExistingProcess("SMSBroadcast")
            If ModemSetupID > 0 Then gProcessStillActive = True


        End If
        If gProcessStillActive Then
            ReDim Preserve AppListName(nCount)
            ' This label is not passed through I18N, so it stays in English in every language.
            AppListName(nCount) = "Message Broadcast Screen"
            nCount = nCount + 1
        End If

        'Return and No need to check
        If nCount = 0 Then
            'Do Nothing
        ElseIf nCount = 1 Then
            ' A single open application gives one sentence, e.g. "Please close the Viewer Screen,
            ' Before closing Compass Downloader !" when the default texts are used.
            MsgErrString = I18N(23, "Please close the ") & AppListName(0) & I18N(24, ", Before")
            ' With both g_IsEvdario and g_SlPanelComm set, this fixed sentence replaces the prefix
            ' whichever single application was found.
            If g_IsEvdario And g_SlPanelComm Then MsgErrString = "Compass Downloader cannot be closed when Compass Communications Screen or Panel Application Screen is open. Please close them before "

            ' The ending is chosen in order: logging off wins over a database switch, and closing
            ' is the default.
            If mLogging_out <> 0 Then
                MsgErrString = MsgErrString & I18N(25, " logging-off from Compass Downloader !")
            ElseIf g_SwitchDb Then
                MsgErrString = MsgErrString & " switching to a new database."
            Else
                MsgErrString = MsgErrString & I18N(26, " closing Compass Downloader !")
            End If

            If AppListName(0) <> vbNullString Then
                ProcessesRunning = MsgErrString
            End If


        ElseIf nCount > 1 Then

            ' With several open applications the list is numbered from 1. For example, Viewer and
            ' Export Utility while closing give the heading "...Before closing Compass Downloader
            ' !" followed by "  1. Viewer Screen" and "  2. Export Utility" on new lines.
            MsgErrString = I18N(27, "Please close the following applications, Before")
            If mLogging_out <> 0 Then
                MsgErrString = MsgErrString & I18N(25, " logging-off from Compass Downloader !")
            ElseIf g_SwitchDb Then
                MsgErrString = MsgErrString & I18N(485, " switching to a new database.")
            Else
                MsgErrString = MsgErrString & I18N(26, " closing Compass Downloader !")
            End If

            For Indx = 0 To nCount - 1
                MsgErrString = MsgErrString & vbNewLine & "  " & Indx + 1 & ". " & AppListName(Indx)
            Next Indx


            ProcessesRunning = MsgErrString
        End If
    End Function

    'UPGRADE_WARNING: Event mnuBack.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub _mnuBack_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuBack_2.Click
        On Error GoTo errHandler
        ' The Back command runs only when the more-info grid has rows; otherwise nothing happens.
        ' Any error is reported through DisplayErrorMsg.
        If FrmMDL.tg_moreinfo.Rows.Count > 0 Then
            FrmMDL.CallBackPage()
        End If
        Exit Sub
errHandler:
        DisplayErrorMsg(Err.Number, "Error in menu selection", "PopupMenu.mnuBack_Click")
    End Sub
    'UPGRADE_WARNING: Event mnuMoreInfo.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub _mnuMoreInfo_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuMoreInfo_0.Click
        ' The more-info, delete and information commands act only when their grid has rows; with
        ' an empty grid they disable mnuMDL instead.
        If FrmMDL.tg_status.Rows.Count > 0 Then
            FrmMDL.CallMoreInfo()
        Else
            mnuMDL.Enabled = False
        End If
    End Sub
    'UPGRADE_WARNING: Event mnumoreinfoDel.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub _mnuMoreInfoDel_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuMoreInfoDel_1.Click
        If FrmMDL.tg_moreinfo.Rows.Count > 0 Then
            FrmMDL.CallMIDelete()
        Else
            mnuMDL.Enabled = False
        End If
    End Sub
    Private Sub _mnuDel_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuDel_1.Click
        On Error GoTo errHandler
        If FrmMDL.tg_status.Rows.Count > 0 Then
            FrmMDL.calldelete()
        Else
            mnuMDL.Enabled = False
        End If
        Exit Sub
errHandler:
        DisplayErrorMsg(Err.Number, "Error in menu selection", "PopupMenu.mnuInformation_Click")
    End Sub
    'UPGRADE_WARNING: Event mnuInformation.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub _mnuInformation_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _mnuInformation_0.Click
        On Error GoTo errHandler
        If FrmMDL.tg_moreinfo.Rows.Count > 0 Then
            FrmMDL.CallInformation()
        Else
            mnuMDL.Enabled = False
        End If
        Exit Sub
errHandler:
        DisplayErrorMsg(Err.Number, "Error in menu selection", "PopupMenu.mnuInformation_Click")
    End Sub

    Private Sub mnuDSTUpdateDownloadIni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDSTUpdateDownloadIni.Click
        Try
            ' The shared gdstupdateini flag is set before the modal Frmdst opens, so it is already
            ' set while that dialog runs.
            gdstupdateini = True
            Frmdst.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ToolBarUnattendedJobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarUnattendedJobs.Click
        ' Every toolbar button is reset to the darker blue and only the pressed one gets the
        ' lighter blue, so exactly one button appears selected.
        toolbarCustomer.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarModem.BackColor = Color.FromArgb(22, 101, 163)
        ToolbarOperator.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarScheduledJobs.BackColor = Color.FromArgb(22, 101, 163)
        toolbarTemplates.BackColor = Color.FromArgb(22, 101, 163)
        ToolbarUnAttended.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarUnattendedJobs.BackColor = Color.FromArgb(42, 149, 218)
        BtnReports.BackColor = Color.FromArgb(22, 101, 163)
        Frmcustomer.optView_1.Checked = True
        Frmcustomer.optView_0.Checked = False
        Frmcustomer.optView_2.Checked = False
        ' Cleared again, so that the next press checks it anew and its handler starts the viewer or brings it forward.
        Frmcustomer.optView_1.Checked = False
    End Sub

    Private Sub ToolBarScheduledJobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarScheduledJobs.Click
        toolbarCustomer.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarModem.BackColor = Color.FromArgb(22, 101, 163)
        ToolbarOperator.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarScheduledJobs.BackColor = Color.FromArgb(42, 149, 218)
        toolbarTemplates.BackColor = Color.FromArgb(22, 101, 163)
        ToolbarUnAttended.BackColor = Color.FromArgb(22, 101, 163)
        ToolBarUnattendedJobs.BackColor = Color.FromArgb(22, 101, 163)
        BtnReports.BackColor = Color.FromArgb(22, 101, 163)
        ' Selecting optView_2 and clearing the other two puts the customer form into its job view
        ' before it is shown.
        Frmcustomer.optView_2.Checked = True
        Frmcustomer.optView_1.Checked = False
        Frmcustomer.optView_0.Checked = False
        Frmcustomer.MdiParent = Me
        Frmcustomer.panelDB.Visible = False
        Frmcustomer.WindowState = FormWindowState.Maximized
        ' Show is called only when nCustomersLoaded is 0. BringToFront and the caption change run
        ' either way, so an already loaded form is reused.
        If nCustomersLoaded = 0 Then Frmcustomer.Show()
        Frmcustomer.BringToFront()
        Frmcustomer.Text = I18N(472, "MassDownload Jobs")
    End Sub

    ''' <summary>
    ''' Writes the local UTC offset to lblGMT as "GMT+hh:mm" or "GMT-hh:mm". If this fails, the user
    ''' sees the message and the label gets only its prefix text.
    ''' </summary>
    Private Sub GetCurrentTimeZone()
        Dim ZOffsetval As String
        Dim objTimezone As TimeZone
        Dim ex As Exception
        Dim nLocCnt As Integer

        nLocCnt = 0
        Call LogTraceInfo(nLocCnt, "Download32.exe - > frmMDI ->MDIForm_Activate->GetCurrentTimeZone", "Function Entry")
        Try
            ' Clearing the culture's cached data also refreshes the cached time zone, so a zone
            ' changed while the program runs is picked up.
            System.Globalization.CultureInfo.CurrentCulture.ClearCachedData()
            objTimezone = TimeZone.CurrentTimeZone
            ZOffsetval = objTimezone.GetUtcOffset(Date.Now).ToString()
            ' TimeSpan.ToString gives "05:30:00" or "-05:00:00". Cutting at the last colon leaves
            ' "05:30" (5 characters) or "-05:00" (6 characters), and the length then tells whether
            ' a sign is present. Zero gives "00:00" and so "GMT+00:00".
            ZOffsetval = ZOffsetval.Substring(0, ZOffsetval.LastIndexOf(":"))
            If ZOffsetval.Length > 5 Then
                ZOffsetval = "GMT" & ZOffsetval
            Else
                ZOffsetval = "GMT+" & ZOffsetval
            End If
        Catch ex
            nLocCnt = 0
            Call LogTraceInfo(nLocCnt, "Download32.exe - > frmMDI ->MDIForm_Activate->GetCurrentTimeZone", "Exception")
            MessageBox.Show(ex.Message)
        End Try

        lblGMT.Text = I18N(465, "Time Zone                     :") & ZOffsetval
        nLocCnt = 0
        Call LogTraceInfo(nLocCnt, "Download32.exe - > frmMDI ->MDIForm_Activate->GetCurrentTimeZone", "lblGMT.Text")
    End Sub

    Private Sub UsersReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsersReportToolStripMenuItem.Click
        ' reportType is a shared field that FrmReports reads. ShowDialog returns only after the
        ' dialog closes, so BringToFront runs on a closed form. The other two report menus work
        ' the same way with their own values.
        reportType = 2
        FrmReports.ShowDialog()
        FrmReports.BringToFront()
    End Sub

    Private Sub mnuUnJobReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnJobReports.Click
        reportType = 3
        FrmReports.ShowDialog()
        FrmReports.BringToFront()
    End Sub

    Private Sub mnuUsrCdUpReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUsrCdUpReport.Click
        reportType = 4
        FrmReports.ShowDialog()
        FrmReports.BringToFront()
    End Sub
    ''' <summary>
    ''' Returns "TCP/IP" when no phone number is stored (empty or "-") and PCInitiate is True;
    ''' otherwise it returns "Dial Up".
    ''' </summary>
    Private Function GetModeofComm(ByVal CommPhone As String, ByVal PCInitiate As String) As String
        On Error GoTo ErrHandler


        ' VB's And does not short-circuit, so Boolean.Parse always runs. Any PCInitiate text other
        ' than "True" or "False" (case-insensitive) raises an error even when a phone number is
        ' present.
        If (CommPhone = "-" Or CommPhone = "") And Boolean.Parse(PCInitiate) Then
            GetModeofComm = "TCP/IP"
        Else
            GetModeofComm = "Dial Up"

        End If
        Exit Function
' Errors are logged. Error 70 also shows a message, and every error path leaves the function
' returning Nothing instead of a mode.
ErrHandler:
        Call LogTraceError(0, "****ERROR***Download32.exe -> frmMDI.frm->GetStatus", Err.Description, Err.Number)
        Select Case Err.Number
            Case 32755
                Exit Function
            Case 70
                MsgBox(I18N(42, "Please Close the ") & vbCr & cmnSaveSave.FileName & vbCr & I18N(43, "Then, try it once again..."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Exit Function
        End Select
    End Function

End Class
