' Sets up the main MDI window's toolbar and handles its closing and several menu commands.
' setupToolBar loads each button image from icon files under gBitmapPath and stores tooltip text
' in the buttons' Tag values. Closing runs in two steps: FormClosing vetoes the close while
' ProcessesRunning reports work in progress, and FormClosed disposes the other forms, ends the
' operator session, signals helper processes through named kernel events, drops shared objects
' and, unless mExit is set, ends the process. The menu handlers change the toolbar highlight, open
' child forms, or launch external programs such as the converter and the file utility.
Imports PanelServerDNET

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads the toolbar images, then appends tooltip text to button tags. A missing or read-only
    ''' icon file gives a warning and jumps to SetToolTips, so tooltips are still set. Any other
    ''' error is reported and the sub exits without setting tooltips.
    ''' </summary>
    Private Sub setupToolBar()
        On Error GoTo ErrorHandler

        Dim strIconFile As String = "Customers.ico"
        ' The path is plain concatenation, so gBitmapPath must end with a separator. For example,
        ' "C:\X\BITMAPS\" plus "Customers.ico" gives "C:\X\BITMAPS\Customers.ico".
        Dim strIcon As String = gBitmapPath & strIconFile

        toolbarCustomer.Image = New System.Drawing.Icon(strIcon).ToBitmap()
        ' strIconFile is updated before each load so the error handler can name the file that
        ' failed.
        strIconFile = "operator.ico"
        strIcon = gBitmapPath & strIconFile
        ToolbarOperator.Image = New System.Drawing.Icon(strIcon).ToBitmap()
        strIconFile = "templates.ico"
        strIcon = gBitmapPath & strIconFile
        toolbarTemplates.Image = New System.Drawing.Icon(strIcon).ToBitmap()
        strIconFile = "security.ico"
        strIcon = gBitmapPath & strIconFile
        strIconFile = "modems.ico"
        strIcon = gBitmapPath & strIconFile
        ToolBarModem.Image = New System.Drawing.Icon(strIcon).ToBitmap()
        strIconFile = "Comm Server.ico"
        strIcon = gBitmapPath & strIconFile
        ToolbarUnAttended.Image = New System.Drawing.Icon(strIcon).ToBitmap()
        strIconFile = "unattended_jobs.ico"
        strIcon = gBitmapPath & strIconFile
        ToolBarUnattendedJobs.Image = New System.Drawing.Icon(strIcon).ToBitmap()
        strIconFile = "scheduled-tasks-icon_final.ico"
        strIcon = gBitmapPath & strIconFile
        ToolBarScheduledJobs.Image = New System.Drawing.Icon(strIcon).ToBitmap()
        strIconFile = "BugReporter.ico"
        strIcon = gBitmapPath & strIconFile
        toolbarBugReporter.Image = New System.Drawing.Icon(strIcon).ToBitmap()
        strIconFile = "reports.ico"
        strIcon = gBitmapPath & strIconFile
        BtnReports.Image = New System.Drawing.Icon(strIcon).ToBitmap()
        strIconFile = "scheduled-tasks-icon_final.ico"
        strIcon = gBitmapPath & strIconFile
        polling_server.Image = New System.Drawing.Icon(strIcon).ToBitmap()

' Resume target for icon errors. When one icon fails, every icon after it in the sequence keeps
' its previous image.
SetToolTips:
        ' Each tag gets "|text|" appended after its existing value, so calling this sub twice
        ' would append the text a second time.
        toolbarCustomer.Tag = toolbarCustomer.Tag & "|" & I18N(1, "Select to view customer information. ") & "|"
        ToolbarOperator.Tag = ToolbarOperator.Tag & "|" & I18N(2, "Select to view user information. ") & "|"
        toolbarTemplates.Tag = toolbarTemplates.Tag & "|" & I18N(3, "Select to add a template for panel data. ") & "|"
        toolbarexit.Tag = toolbarexit.Tag & "|" & I18N(4, "Select to exit Compass Windows Downloader. ") & "|"
        toolbarlogout.Tag = toolbarlogout.Tag & "|" & I18N(5, "Select to logon as a different operator. ") & "|"
        ToolBarModem.Tag = ToolBarModem.Tag & "|" & I18N(6, "Select to setup your modem. ") & "|"
        ToolbarUnAttended.Tag = ToolbarUnAttended.Tag & "|" & I18N(9, "Select choose unattended operations") & "|"
        toolbarBugReporter.Tag = toolbarBugReporter.Tag & "|" & I18N(14, "Select to report a bug") & "|"
        ' Removes any tooltip already on the bug reporter button; its text lives only in the Tag.
        ToolTip1.SetToolTip(toolbarBugReporter, Nothing)
        ' Only when SUB_MASTER is 0 does the dummy modem button get the two joined messages, in
        ' both its Tag and its visible tooltip.
        If SUB_MASTER = 0 Then
            ToolBarDummyModem.Tag = ToolBarDummyModem.Tag & "|" & I18N(7, "Enabling 'Options->Always launch 16Bit UI' in Shell disables 'Modems' button.") _
                                    & I18N(8, "Launch 16 bit Modemsetup UI from Interactive/Unattended Comm. Server UI.") & "|"
            ToolTip1.SetToolTip(ToolBarDummyModem, I18N(7, "Enabling 'Options->Always launch 16Bit UI' in Shell disables 'Modems' button.") _
                                & I18N(8, "Launch 16 bit Modemsetup UI from Interactive/Unattended Comm. Server UI."))
        End If
        mnuConvert.Visible = False

ExitHandler:
        Exit Sub

ErrorHandler:
        Select Case Err.Number
            ' These two codes produce the missing-file warning. It shows the full path that failed
            ' and the DOWNLOAD.INI setting to edit, then carries on with the tooltips.
            Case 53, 76
                MsgBox(I18N(15, "Warning: The Tool Bar Icons file was not found.") & vbCrLf _
                              & I18N(16, "File: ") & gBitmapPath & strIconFile & vbCr & vbCr _
                              & I18N(17, "Your DOWNLOAD.INI file specifies gBitmapPath=") & gBitmapPath & vbCr _
                              & I18N(18, "Use notepad to edit file DOWNLOAD.INI, SECTION [bitmaps], KEY gBitmapPath=") & vbCr _
                              & I18N(19, "in your windows directory.") & vbCr & I18N(20, "Set bitmap_path to the subdirectory BITMAPS under the installation directory.") _
                              & vbCr & "(e.g. bitmap_path=C:\COMPASS\BITMAPS)", vbInformation, DOWNLOAD_CAPTION)
                Resume SetToolTips
            ' The read-only case also carries on with the tooltips. It reports strIcon, which
            ' holds the full path.
            Case 75
                MsgBox(I18N(21, "Tool Bar Icon File: ") & strIcon & I18N(22, " was read-only."), vbInformation, DOWNLOAD_CAPTION)
                Resume SetToolTips
        End Select
        ' Any other error is reported and the sub exits, skipping the tooltip setup.
        DisplayErrorMsg(Err.Number, Err.Description, "setupToolBar")
        Resume ExitHandler
        Resume
    End Sub

    ''' <summary>
    ''' Vetoes the close while ProcessesRunning returns a message for this close reason. Otherwise
    ''' it closes the customer form, when it is loaded, before the main window goes away.
    ''' </summary>
    Private Sub frmMDI_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        On Error GoTo ErrorHandler
        Dim strProcessesRunning As String = ProcessesRunning(UnloadMode)
        ' A String compared with Nothing equals "", so any non-empty result from ProcessesRunning
        ' blocks the close.
        If strProcessesRunning <> Nothing Then
            MessageBox.Show(strProcessesRunning, DOWNLOAD_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Cancel = True
            ' panel_in_use is reset to -1 as part of the veto, together with setting
            ' eventArgs.Cancel.
            panel_in_use = -1
            eventArgs.Cancel = True
            Exit Sub
        End If

        If nCustomersLoaded Then
            Frmcustomer.Close()
        End If

ExitHandler:
        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "MDIForm_QueryUnload")
        End Select
        Resume ExitHandler
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Final shutdown after the window has closed. The mLogging_out flag separates a logout, which
    ''' keeps the session and m_lMutex, from a real exit. The Schd_UI mutex decides whether other
    ''' processes are told to terminate.
    ''' </summary>
    Private Sub frmMDI_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim iniFile As SystemUtilityDNET.clsIniFile
        On Error GoTo ErrorHandler

        Dim hMutex As Integer
        Dim i As Short
        Dim hAppExit As Integer
        Dim appExit As Integer
        Call LogTraceInfo(0, "Download32.exe->frmMDI->MDIForm_Unload", "Function Entry")

        Call HelpViewer_ShutDown()
        ' Walks backwards because Dispose removes a form from OpenForms and shifts the later
        ' indexes, so a forward loop would skip forms. The main and password forms are kept.
        For i = System.Windows.Forms.Application.OpenForms.Count - 1 To 0 Step -1
            If (System.Windows.Forms.Application.OpenForms(i).Name <> "frmMDI") And (System.Windows.Forms.Application.OpenForms(i).Name <> "frmpassword") Then
                System.Windows.Forms.Application.OpenForms(i).Dispose()
            End If
        Next i
        ' On a real exit, a LOGOFF entry with the login date is written to operator history, and
        ' then the session is closed. Both steps are skipped during a logout.
        If Not mLogging_out Then
            Call LogTraceInfo(0, "Download32.exe->frmMDI->MDIForm_Unload", "b4 call to gobjSession.Operator.LogOperatorHistory(")
            If (gobjSession Is Nothing) = False AndAlso (gobjSession.Operator_Renamed Is Nothing) = False Then
                With gobjSession.Operator_Renamed
                    .LogOperatorHistory(eStatus.LOGOFF, gobjSession.Operator_Renamed.id, Now, "", gobjSession.LoginDate)
                End With
            End If
            closeSession()
        End If
        Call LogTraceInfo(0, "Download32.exe->frmMDI->MDIForm_Unload", "b4 hMutex = OpenMutex(MUTEX_ALL_ACCESS, 0, Schd_UI)")
        ' OpenMutex returns 0 when no mutex with this name exists. Only then are the terminate
        ' events signalled and the wait dialog shown.
        hMutex = OpenMutex(MUTEX_ALL_ACCESS, 0, "Schd_UI")
        If hMutex = 0 Then

            Call LogTraceInfo(0, "Download32.exe->frmMDI->MDIForm_Unload", "Terminate COMPASS")
            ' Opens the named terminate event, sets it, and closes the handle again. A missing
            ' event (handle 0) is simply skipped.
            hAppExit = OpenEvent(EVENT_ALL_ACCESS, 1, "Terminate COMPASS")
            If hAppExit <> 0 Then
                appExit = SetEvent(hAppExit)
                ChildApp.CloseHandle(hAppExit)
            End If
            If Not mLogging_out Then
                ' The trace-termination event is signalled only on a real exit.
                hAppExit = OpenEvent(EVENT_ALL_ACCESS, 1, "TerminateTraces")
                If hAppExit <> 0 Then
                    appExit = SetEvent(hAppExit)
                    ChildApp.CloseHandle(hAppExit)
                End If
            End If
            Dim frmDialog As New Dialog
            If frmDialog Is Nothing Then Exit Sub
            Dim nTimeToWait As Short
            iniFile = New SystemUtilityDNET.clsIniFile
            If Not iniFile Is Nothing Then
                ' ShutDownTime is read from the Download32 section, with 5 as the default. A
                ' non-numeric value makes CShort fail, which jumps to the error handler.
                nTimeToWait = CShort(iniFile.ini_get("Download32", "ShutDownTime", CStr(5)))
            Else
                nTimeToWait = 5
            End If
            frmDialog.SetTimeToWait = nTimeToWait
            If mLogging_out Then
                frmDialog.Label1.Text = I18N(28, "Compass Windows Downloader is Logging out...    ") & _
                                        I18N(29, "Please Wait, it might take few seconds...")
            End If
            If Not mLogging_out Then
                ' blnMDIExit is raised only for a real exit, not for a logout.
                blnMDIExit = True
            End If

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Shows the wait dialog modally, so the rest of the shutdown waits until it closes.
            frmDialog.ShowDialog()

        Else
            ' When the mutex exists, only the handle just opened is closed, and no events are
            ' signalled.
            Call ChildApp.CloseHandle(hMutex)
        End If


        UnHookForm(Me)

        If Not m_objFixedCn Is Nothing Then
            m_objFixedCn = Nothing
        End If
        If Not m_objE20001Cn Is Nothing Then
            m_objE20001Cn = Nothing
        End If
        If Not m_objE20001RecSet Is Nothing Then
            m_objE20001RecSet = Nothing
        End If
        If Not m_objFixedRecSet Is Nothing Then
            m_objFixedRecSet = Nothing
        End If

        If Not m_objErrLogger Is Nothing Then
            m_objErrLogger = Nothing
        End If

        If Not mLogging_out Then
            ' The application's own mutex handle stays open during a logout and is closed only on
            ' exit.
            ChildApp.CloseHandle(m_lMutex)
        End If
        ' Session accounts are deleted only when g_IsEvdario is set and panelsSupported exists.
        If g_IsEvdario Then
            If Not panelsSupported Is Nothing Then
                DeleteSessionAccounts()
            End If
        End If
        ' iniFile is still Nothing here when the mutex branch did not run.
        If iniFile Is Nothing Then
            iniFile = New SystemUtilityDNET.clsIniFile
        End If
        ' With the default value this gives "c:\compass\Database\Storage", which is written as
        ' File_Path in the E2File section.
        Dim Full_Path As String = iniFile.ini_get("InstallationInfo", "InstalledPath", "c:\compass\Database")
        Full_Path = Full_Path & "\Storage"
        iniFile.ini_write("E2File", "File_Path", Full_Path)
        If Not iniFile Is Nothing Then
            iniFile = Nothing
        End If
        If blnPriroza = False Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        ' When mExit is set, it is cleared and the sub returns with the process still running.
        ' Otherwise End stops the process at once.
        If mExit Then
            mExit = False
        Else
            End
        End If

ExitHandler:
        Exit Sub

ErrorHandler:
        Call LogTraceError(0, "****ERROR***Download32.exe->frmMDI->MDIform_Unload", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "MDIForm_Unload")
        End Select
        Resume ExitHandler
    End Sub

    Private Sub mnuCommunications_Click()
    End Sub
    Public Sub mnuContents_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuContents.Click
        Call ShowHelp(tagHELPTYPE.HELP_CONTENTS, 0)
    End Sub
    ''' <summary>
    ''' Starts the converter program on the database folder. It refuses while gPanelExeOpen is set
    ''' and otherwise closes all other windows first.
    ''' </summary>
    Public Sub mnuConvert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConvert.Click
        Dim oNewApp As clschildApp
        Dim exitcode As Short
        On Error GoTo ErrorHandler
        If gPanelExeOpen Then
            strResInfo = mobjCompassErrRes.Description(745)
            MsgBox(strResInfo, vbExclamation, DOWNLOAD_CAPTION)
            Exit Sub
        Else
            Dim i As Short
            ' Disposes every form except this one, matched by window handle, walking backwards for
            ' the same index-shift reason as in FormClosed.
            For i = System.Windows.Forms.Application.OpenForms.Count - 1 To 0 Step -1
                If System.Windows.Forms.Application.OpenForms(i).Handle.ToInt32 <> Me.Handle.ToInt32 Then
                    System.Windows.Forms.Application.OpenForms(i).Dispose()
                End If
            Next i
        End If
        Dim SqlFile As String
        Dim cmdLine As String
        Dim cmdLine2 As String
        Dim nHndle As Short
        SqlFile = mdbPath & "/download"
        Dim strgMsg As String
        strgMsg = mobjCompassErrRes.Description(746) & SqlFile & "." & vbCr & mobjCompassErrRes.Description(747)
        ' Yes means exclusive mode, No means shared mode and Cancel aborts. No is the default
        ' button.
        exitcode = CShort(MsgBox(strgMsg, vbYesNoCancel + vbQuestion + vbDefaultButton2, "Convert Mode"))
        If exitcode = vbCancel Then Exit Sub
        If exitcode = vbNo Then
            cmdLine2 = "" 'NO /exclusive = Shared.
        Else
            cmdLine2 = " /exclusive"
        End If
        ' Str puts a leading space before a positive number and Trim removes it. For example, id
        ' 12 gives "<exe>convert.exe 12;  /mdbpath=<path> /exclusive".
        cmdLine = gEXEPath & "convert.exe " & Trim(Str(gSignonId)) & ";  " & "/mdbpath=" & mdbPath & cmdLine2
        nHndle = 1
        oNewApp = New clschildApp
        exitcode = oNewApp.Start(cmdLine, nHndle, False)
        If Not exitcode Then
            strResInfo = mobjCompassErrRes.Description(1002)
            MsgBox(strResInfo, vbCritical, DOWNLOAD_CAPTION)
        End If
        ' In exclusive mode the main window is closed after the launch; in shared mode it stays
        ' open.
        If cmdLine2 <> "" Then Me.Close()

ExitHandler:
        If Not oNewApp Is Nothing Then oNewApp = Nothing
        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "mnuconvert_Click")
        End Select
        Resume ExitHandler
        Resume
    End Sub
    ''' <summary>
    ''' Highlights the Customers button, sets every other button to the normal color, resets the
    ''' customer view options, and applies the flag-specific layout before showing the customer
    ''' screen.
    ''' </summary>
    Public Sub mnuCustomers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCustomers.Click
        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(42, Integer), CType(149, Integer), CType(218, Integer))
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        polling_server.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ' Selects the first view option and clears the other two.
        Frmcustomer.optView_0.Checked = True
        Frmcustomer.optView_1.Checked = False
        Frmcustomer.optView_2.Checked = False
        If g_IsBRARANIX = True Then
            Frmcustomer.panelDB.Visible = True
        End If
        ' When g_IsPAC is set, the migrate button is hidden, view-log takes its position, and the
        ' panel width is fixed at 606.
        If g_IsPAC = True Then
            Frmcustomer.cmdMigrate.Visible = False
            Frmcustomer.cmdViewLog.Location = Frmcustomer.cmdMigrate.Location
            Frmcustomer.VsePanel.Width = 606
        End If
        ' When g_IsEvdario is set, FrmCustomerSL opens as a maximized MDI child in place of
        ' Frmcustomer.
        If g_IsEvdario Then
            FrmCustomerSL.MdiParent = Me
            FrmCustomerSL.Show()
            FrmCustomerSL.WindowState = System.Windows.Forms.FormWindowState.Maximized
            FrmCustomerSL.BringToFront()
        Else
            Frmcustomer.Enabled = True
            CustomerProcedure()
        End If
    End Sub

    '********************************************************************************
    'Description:  Displays the IP Address - Device Map.
    '********************************************************************************
    Public Sub mnuFileIPAddress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileIPAddress.Click
        ' Every button, Customers included, gets the normal color, so no toolbar button stays
        ' highlighted while this form is open.
        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))
        polling_server.BackColor = System.Drawing.Color.FromArgb(CType(22, Integer), CType(101, Integer), CType(163, Integer))

        FrmDevIPAddrNew.MdiParent = Me
        FrmDevIPAddrNew.Show()
        FrmDevIPAddrNew.BringToFront()
    End Sub
    ''' <summary>
    ''' Launches the file utility from the exepath set in the Programs section, unless
    ''' IsMTDealerMode returns true.
    ''' </summary>
    Public Sub mnuFileParser_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileParser.Click
        Dim objChildApp As clschildApp
        On Error GoTo ErrorHandler
        Dim iniFile As New SystemUtilityDNET.clsIniFile
        Dim gStrCommand As String
        gStrCommand = iniFile.ini_get("Programs", "exepath", "c:\compass\exe")
        ' With the default, the command is "c:\compass\exe\FUtility.exe /Shell32".
        gStrCommand = gStrCommand & "\FUtility.exe /Shell32"
        If IsMTDealerMode() Then
            MsgBox(I18N(453, "This functionality can be accessed only from Quaroto Corporate mode..."), vbCritical, DOWNLOAD_CAPTION)
        Else
            ' Runs the utility through StartChildAppSynchronous, passing the fixed arguments 9 and
            ' False.
            StartChildAppSynchronous(gStrCommand, 9, False)
        End If

ExitHandler:
        If Not objChildApp Is Nothing Then objChildApp = Nothing
        Exit Sub

ErrorHandler:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "mnufileparser_Click")
        End Select
        Resume ExitHandler
        Resume
    End Sub
    Public Sub mnuFilePrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFilePrint.Click
        On Error GoTo ErrorHandler
        Dim nFlags As Short
        ' Print preview runs only when the customer form is loaded and blnCheckButtonClicked is
        ' set. Both failing cases show the same prompt.
        If nCustomersLoaded Then
            If blnCheckButtonClicked Then
                nFlags = 0
                Frmcustomer.ShowPrintPreview(nFlags)
            Else
                MessageBox.Show("Please launch Customer screen", "Compass 2.0 Windows Downloader")
            End If
        Else
            MessageBox.Show("Please launch Customer screen", "Compass 2.0 Windows Downloader")
        End If

ExitHandler:
        Exit Sub

ErrorHandler:
        ' This handler has no Resume, so the sub ends after the message.
        DisplayErrorMsg(Err.Number, Err.Description, "Print")
    End Sub
    Public Sub mnuIndex_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuIndex.Click
        Call ShowHelp(tagHELPTYPE.HELP_INDEX, 0)
    End Sub
    Public Sub mnuLanguage1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLanguage1.Click
        ' Forwards to the general language handler, passing mnuLang as the sender.
        mnuLang_Click(mnuLang, New System.EventArgs())
    End Sub
End Class
