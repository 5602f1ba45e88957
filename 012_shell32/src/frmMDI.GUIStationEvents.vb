' Handles menu, toolbar, timer and privilege events for the main MDI window. The Tools menu items
' size a tools form to the hosted control and centre it on the primary screen. The modem handler
' either brings an existing setup window forward or launches an external setup program whose
' folder comes from an INI file. The privilege event copies entries of the incoming array into the
' SUB_ flags and then enables or disables menus, toolbar buttons and customer-form buttons from
' those flags. Other handlers maximise the window once at startup, reset the operator label, and
' launch the bug reporter with trace logging.
#Region "Imports"

Imports PTServerDNET.clsServerapi
Imports CompassCommonUtil = CompassUtil.CommonUtil
Imports PTServerDNET.clsPTServerI18N
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region


Partial Friend Class frmMDI
	Inherits System.Windows.Forms.Form


    Public Sub mnuToolsRecordCount_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsRecordCount.Click
        Try
            ' Uses the shared default frmTools instance, shown modelessly, so a second click
            ' reuses the same window instead of opening another.
            frmTools.SetControl("RecordCount")
            ' Pixel sizes go to twips, get a margin, and come back to pixels; at 96 DPI (15 twips
            ' per pixel) the 10 twips add under one pixel and the 30 twips on the height add two.
            frmTools.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(frmTools.SubscriberCountControl.Width) + 10)
            frmTools.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(frmTools.SubscriberCountControl.Height) + 30)
            ' Centres on the primary screen by moving X and Y only. For example, a 1920 px screen
            ' is 28800 twips and an 800 px form is 12000 twips, so X = (28800 - 12000) \ 2 = 8400
            ' twips = 560 px.
            frmTools.SetBounds(VB6.TwipsToPixelsX(((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)) - (VB6.PixelsToTwipsX(frmTools.Width))) \ 2), VB6.TwipsToPixelsY(((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)) - (VB6.PixelsToTwipsY(frmTools.Height))) \ 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

            frmTools.Text = I18N(56, "Record Count")
            frmTools.Show()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub mnuToolsRenameReceiver_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsRenameReceiver.Click
        Try
            ' When nCustomersLoaded is -1, the customer form runs BookMarkCt before the dialog and
            ' RefreshMe after it, so it reloads after a rename.
            If nCustomersLoaded = -1 Then
                Frmcustomer.BookMarkCt()
            End If

            Dim Tool As frmTools
            ' Uses a new instance rather than the default one because it is shown modally and then
            ' disposed here.
            Tool = New frmTools()
            Tool.SetControl("RenameReceiverGrp")
            Tool.Text = I18N(57, "Rename Receiver Group")

            Tool.RenameReceiverGrpControl.Top = 0
            Tool.RenameReceiverGrpControl.Left = 0

            Tool.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Tool.RenameReceiverGrpControl.Width))
            ' The width matches the control exactly, while the height gets an extra 250 twips.
            Tool.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Tool.RenameReceiverGrpControl.Height) + 250)

            Tool.SetBounds(VB6.TwipsToPixelsX(((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width)) - (VB6.PixelsToTwipsX(Tool.Width))) \ 2), VB6.TwipsToPixelsY(((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)) - (VB6.PixelsToTwipsY(Tool.Height))) \ 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)

            ' ShowDialog blocks until the user closes the dialog, so the Dispose and refresh below
            ' only run after the rename is finished.
            Tool.ShowDialog()
            Tool.Dispose()

            If nCustomersLoaded = -1 Then
                Frmcustomer.RefreshMe()
            End If
        Catch ex As Exception
            ' The message carries the stack trace and the handler name, unlike the Record Count
            ' handler, which shows only the message.
            MessageBox.Show(ex.Message & ex.StackTrace & " in  mnuToolsRenameReceiver_Click")
        End Try
    End Sub

    Public Sub mnuUsers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUsers.Click
        ' Highlights the operator button in the lighter blue (42,149,218) and resets every other
        ' main toolbar button to the darker blue before the operator screen opens.
        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(42, 149, 218)
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        BtnReports.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        polling_server.BackColor = System.Drawing.Color.FromArgb(22, 101, 163)
        OperatorProcedure()
    End Sub

    Public Sub mnuWindowArrangeIcons_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowArrangeIcons.Click
        LayoutMdi(System.Windows.Forms.MdiLayout.ArrangeIcons)
    End Sub

    Public Sub mnuWindowCascade_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowCascade.Click
        LayoutMdi(System.Windows.Forms.MdiLayout.Cascade)
    End Sub

    Private Sub modemProcedure()
        On Error GoTo ErrProcedure
        Dim lHwnd As Integer
        Dim oIniFile As SystemUtilityDNET.clsIniFile
        Dim strCommand As String = ""
        Dim strExe As String

        ' If a setup process is already known, the window is found by its exact title, including
        ' the padding spaces. If no such window is found, control falls through and another copy
        ' is launched.
        If (gProcess(1).hProcess <> 0) Or (ChildApp.GetExistingProcess("ModemSetup") > 0) Then
            lHwnd = FindWindow(vbNullString, "    Communication Settings ")
            If lHwnd > 0 Then
                Call SetForegroundWindow(lHwnd)
                Exit Sub
            End If
        End If
        ' The button stays disabled while the setup program is being started, so repeated clicks
        ' cannot launch it again.
        ToolBarModem.Enabled = False
        oIniFile = New SystemUtilityDNET.clsIniFile
        ' When the INI file has no Programs/exepath entry, the default folder passed here is used.
        strExe = oIniFile.ini_get("Programs", "exepath", "c:\compass\exe")
        strExe = strExe & "\modemsetup.exe"
        strCommand = strCommand & "/company=" & "1"
        ' Str puts a leading space before a non-negative number, and Trim removes it. For sign-on
        ' id 42 the command becomes "<exepath>\modemsetup.exe /company=1 /U=42".
        strCommand = strCommand & " /U=" & Trim(Str(gSignonId))
        strExe = strExe & " " & strCommand
        ' The flag is set before the launch and is not cleared anywhere in this method.
        blnModemSetupOpen = True
        ChildApp.StartChildAppSynchronous(strExe, 1, False)
        ' Re-enables the button only outside 16-bit UI mode, which matches the privilege handler,
        ' where that mode keeps the button disabled.
        If g_bLaunch16bitUI = False Then
            ToolBarModem.Enabled = True
        End If

        If Not oIniFile Is Nothing Then
            oIniFile = Nothing
        End If
        Exit Sub

' Any error is reported and the modem button is re-enabled under the same rule as above.
ErrProcedure:
        DisplayErrorMsg(Err.Number, Err.Description, "modemProcedure")
        If g_bLaunch16bitUI = False Then
            ToolBarModem.Enabled = True
        End If
    End Sub

#Region "GUI Station: Event handler(s)"


    ''' <summary>
    ''' Several flags read the same slot: index 8 feeds both add-subscriber flags and index 27 feeds
    ''' both migrate flags. CBool turns any non-zero entry into True, so 1 and -1 both enable a
    ''' control.
    ''' </summary>
    Private Sub objGUIStation_EventUpdateOperatorInShell(ByRef arrPriv As System.Array) Handles objGUIStation.EventUpdateOperatorInShell
        SUB_MASTER = arrPriv(1)
        SUB_ADD_SUBSCRIBER = arrPriv(8)
        SUB_ADD_SUBSCRIBER_MDL = arrPriv(8)
        SUB_EDIT_SUBSCRIBER = arrPriv(9)
        SUB_DELETE_SUBSCRIBER = arrPriv(10)
        SUB_ACCESS_PANELS = arrPriv(11)
        SUB_MIGRATE_PANELS = arrPriv(27)
        SUB_COMMUNICATIONS = arrPriv(23)
        SUB_PRINT = arrPriv(17)
        SUB_EDIT_IMPORT_SUBSCRIBER = arrPriv(21)
        SUB_CONVERT = arrPriv(18)
        SUB_ImportExport = arrPriv(22)
        SUB_RESTORE_DELETE = arrPriv(16)
        SUB_TEMPLATE_SCREEN = arrPriv(14)
        SUB_REPORT = arrPriv(24)
        SUB_DEVICE_OR_IP = arrPriv(25)
        SUB_MIGRATE_ACC = arrPriv(27)
        SUB_READ_ONLY = arrPriv(26)
        SUB_VIEW_USER_CODE = arrPriv(13)
        SUB_ZONE_SCREEN_ENABLED = arrPriv(2)

        mnuDSTUpdateDownloadIni.Enabled = CBool(SUB_MASTER)

        mnuUsers.Enabled = CBool(SUB_MASTER)
        ToolbarOperator.Enabled = CBool(SUB_MASTER)
        ' The Or is bitwise on the raw values, so the parser menu is enabled whenever either value
        ' is non-zero.
        If CBool(SUB_MASTER Or SUB_COMMUNICATIONS) = True Then
            mnuFileParser.Enabled = True
        Else
            mnuFileParser.Enabled = False
        End If
        mnuStation.Enabled = CBool(SUB_MASTER)
        mnuFilePurgeHistory.Enabled = CBool(SUB_MASTER)
        mnuPurgeEventLogs.Enabled = CBool(SUB_MASTER)
        If g_bLaunch16bitUI Then
            ToolBarModem.Enabled = False
        Else
            ToolBarModem.Enabled = True
        End If
        mnuRestore.Enabled = CBool(SUB_RESTORE_DELETE)
        mnuFileLogoutOptions.Enabled = CBool(SUB_MASTER)
        mnuToolsRenameReceiver.Enabled = CBool(SUB_MASTER)
        mnuFileReceiverGroup.Enabled = CBool(SUB_MASTER)
        mnuPrintSetup.Enabled = CBool(SUB_PRINT)
        mnuFilePrint.Enabled = CBool(SUB_PRINT)
        ToolbarUnAttended.Enabled = CBool(arrPriv(23))
        ' The reports button follows its privilege only when g_IsBRARANIX is set; otherwise its
        ' enabled state is left as it was.
        If g_IsBRARANIX = True Then
            BtnReports.Enabled = CBool(arrPriv(24))
        End If
        If CBool(SUB_MASTER Or arrPriv(23)) = True Then
            mnuFileParser.Enabled = True
        Else
            mnuFileParser.Enabled = False
        End If
        mnuConvert.Enabled = CBool(SUB_CONVERT)
        mnuToolsExportAccount.Enabled = CBool(SUB_ImportExport)
        mnuToolsImportAccount.Enabled = CBool(SUB_ImportExport)
        mnuExportAccount.Enabled = CBool(SUB_ImportExport)
        mnuToolsExportSubscribers.Enabled = CBool(SUB_EDIT_IMPORT_SUBSCRIBER)
        mnuToolsDefineImportSources.Enabled = CBool(SUB_EDIT_IMPORT_SUBSCRIBER)
        toolbarTemplates.Enabled = CBool(SUB_TEMPLATE_SCREEN)
        mnuTemplates.Enabled = toolbarTemplates.Enabled
        mnuSecurity.Enabled = CBool(SUB_MASTER)
        ' For non-master operators the explanatory text is appended to the dummy modem button's
        ' Tag between "|" separators, not replacing it, and is also set as its tooltip.
        If (SUB_MASTER = 0) Then
            ToolBarDummyModem.Tag = ToolBarDummyModem.Tag & "|" & I18N(1, "Enabling 'Options->Always launch 16Bit UI' in Shell disables 'Modems' button.") & I18N(1, "Launch 16 bit Modemsetup UI from Interactive/Unattended Comm. Server UI.") & "|"
            ToolTip1.SetToolTip(ToolBarDummyModem, I18N(1, "Enabling 'Options->Always launch 16Bit UI' in Shell disables 'Modems' button.") & I18N(1, "Launch 16 bit Modemsetup UI from Interactive/Unattended Comm. Server UI."))
        End If
        Frmcustomer.cmdAddSubscriber.Enabled = CBool(SUB_ADD_SUBSCRIBER)
        ' When adding is allowed, the Add button becomes the form's default button for Enter.
        ' Otherwise the sort and search controls are enabled explicitly, so lookup still works.
        If Frmcustomer.cmdAddSubscriber.Enabled = True Then
            VB6.SetDefault(Frmcustomer.cmdAddSubscriber, True)
        Else
            Frmcustomer.cmbsort.Enabled = True
            Frmcustomer.VseSearch.Enabled = True
            Frmcustomer.txtrcvr.Enabled = True
            Frmcustomer.txtbegin.Enabled = True
        End If
        Frmcustomer.cmdPanelModify.Enabled = CBool(SUB_ACCESS_PANELS)
        mnuConfigureRFJamming.Enabled = CBool(SUB_ACCESS_PANELS)
        mnuModify.Enabled = CBool(SUB_ACCESS_PANELS)
        Frmcustomer.cmdViewLog.Enabled = CBool(Math.Abs(SUB_ACCESS_PANELS))
        mnuViewLog.Enabled = CBool(Math.Abs(SUB_ACCESS_PANELS))
        Frmcustomer.CmdSchedule.Enabled = CBool(Math.Abs(SUB_ACCESS_PANELS))
        mnuSchedule.Enabled = CBool(Math.Abs(SUB_ACCESS_PANELS))
        Frmcustomer.cmdTemplateSubscriber.Enabled = CBool(SUB_ACCESS_PANELS)
        mnuTemplate.Enabled = CBool(SUB_ACCESS_PANELS)
        Frmcustomer.cmddefault.Enabled = CBool(SUB_ACCESS_PANELS)
        mnuDefault.Enabled = CBool(SUB_ACCESS_PANELS)
        Frmcustomer.btndelete.Enabled = CBool(SUB_DELETE_SUBSCRIBER)
        mnuDelete.Enabled = CBool(SUB_DELETE_SUBSCRIBER)
        Frmcustomer.CmdCopySubscriber.Enabled = CBool(SUB_ACCESS_PANELS)
        mnuCopy.Enabled = CBool(SUB_ACCESS_PANELS)
        ' The template form's buttons are updated only when it is the active MDI child at the time
        ' of the event.
        If Not ActiveMdiChild Is Nothing Then
            If ActiveMdiChild.Name = "frmTemplates" Then
                frmTemplates.cmddelete.Enabled = CBool(SUB_DELETE_SUBSCRIBER)
                frmTemplates.cmdTemplateModify.Enabled = CBool(SUB_ACCESS_PANELS)
            End If
        End If
        Frmcustomer.cmdSubscriberDetail.Enabled = CBool(SUB_EDIT_SUBSCRIBER)
        mnuDetail.Enabled = CBool(SUB_EDIT_SUBSCRIBER)

        ' Set only after every control has been updated, so code that checks this flag sees the
        ' privileges already applied.
        blnEventOperatorCalled = True

    End Sub
#End Region

    Private Sub Pictoolbar_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Pictoolbar.MouseMove


        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single : X = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single : Y = VB6.PixelsToTwipsY(eventArgs.Y)

    End Sub
    Private Sub resettags()
        On Error GoTo resettags_Error
        ' The wait cursor covers the tag clearing and label update and is restored before the
        ' buttons are refreshed.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        cleartags()
        ' Example: operator name " jsmith " is shown as "Operator : JSMITH".
        lbluser.Text = I18N(58, "Operator : ") & Trim(UCase(gobjSession.OperatorName))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Frmmdi_buttons()
resettags_Exit:
        Exit Sub
resettags_Error:
        Select Case Err.Number
            Case Else
                ' Every error number takes the same branch: the message is shown and the method
                ' leaves through the exit label.
                DisplayErrorMsg(Err.Number, Err.Description, "ResetTags")
                Resume resettags_Exit
        End Select
        Resume
    End Sub

    Private Sub security_procedure()
        On Error GoTo security_procedure_Error
security_procedure_Exit:
        Exit Sub
security_procedure_Error:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "security_procedure")
                Resume security_procedure_Exit
        End Select
    End Sub


    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        On Error GoTo Timer1_Tick_Error
        ' Disabling the timer first makes the handler run only once, even though it is a repeating
        ' timer.
        Timer1.Enabled = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        ' After maximising, the window is brought to the foreground by its handle; any error jumps
        ' to the label below and ends the method without a message.
        Call SetForegroundWindow(Me.Handle.ToInt32)


        Exit Sub
Timer1_Tick_Error:
    End Sub


    Private Sub toolbarBugReporter_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles toolbarBugReporter.Click
        On Error GoTo toolbarBugReporter_Click_Error
        ' Entry is logged at both trace levels 0 and 7, and the exit pair below matches it.
        LogTraceInfo(0, "Download32.exe->frmMDI - >" & "toolbarBugReporter_Click", "Function ENTRY")
        LogTraceInfo(7, "Download32.exe->frmMDI - >" & "toolbarBugReporter_Click", "Function ENTRY")
        launchBugReporter()
toolbarBugReporter_Click_Exit:
        LogTraceInfo(0, "Download32.exe->frmMDI - >" & "toolbarBugReporter_Click", "Function EXIT")
        LogTraceInfo(7, "Download32.exe->frmMDI - >" & "toolbarBugReporter_Click", "Function EXIT")
        Exit Sub
toolbarBugReporter_Click_Error:
        ' After an error is logged, control returns to the exit label, so the exit trace lines are
        ' written on both the success and failure paths.
        LogTraceError(0, "****ERROR***Download32.exe->frmMDI - >" & "toolbarBugReporter_Click", Err.Description, Err.Number)
        GoTo toolbarBugReporter_Click_Exit
    End Sub

End Class
