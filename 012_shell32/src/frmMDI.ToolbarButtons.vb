' Handles the MDI form's toolbar clicks. Each screen button repaints the toolbar so that only the
' clicked button carries the highlight color, writes entry and exit traces under two trace flags,
' and hands off to a procedure that opens the matching screen or process. The unattended button
' builds a command line from INI settings and dialog results, then either starts a process or
' signals an already running viewer through a named event. Logout is queued with BeginInvoke so it
' starts only after its click handler returns. Handlers use On Error labels to log failures, and
' some also show a message; helpers give the screen width, start HoldDB.exe and test whether a
' file exists.
Option Strict Off
Option Explicit On
Imports SystemUtilityDNET
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form


    '- Flag to check if panel is in use

    Private Sub toolbarCustomer_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles toolbarCustomer.Click
        'MODIFIED TO FIX QC 9564.

        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(&H2A, Byte), CType(&H95, Byte), CType(&HDA, Byte))
        ' The clicked button gets one set of color bytes and the eight other toolbar buttons share
        ' a second set. Every handler that recolors repeats this block with its own button swapped
        ' in, so a button added to the toolbar must be added to each block.
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        polling_server.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))


        'Trace Function Start
        'To fix QC 9295 by adding traces in the function
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarCustomer_Click", "Function entry")
        ' Entry is logged once under each trace flag, so it is recorded when either flag is on;
        ' the exit traces below use the same pair in reverse order.
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarCustomer_Click", "Function entry")

        ' The customer form's view options and layout are set before the form is shown, so it
        ' opens on the first view option with the layout that matches the active flags.
        Frmcustomer.optView_0.Checked = True
        Frmcustomer.optView_1.Checked = False
        Frmcustomer.optView_2.Checked = False

        ' The panelDB panel is only ever made visible here and is never hidden, so it stays on
        ' after g_IsBRARANIX was once true.
        If g_IsBRARANIX Then
            Frmcustomer.panelDB.Visible = True
        End If
        ' Under g_IsPAC the view-log button takes the hidden migrate button's place and the panel
        ' width is fixed, so the layout closes the gap that migrate leaves.
        If g_IsPAC Then
            Frmcustomer.cmdMigrate.Visible = False
            Frmcustomer.cmdViewLog.Location = Frmcustomer.cmdMigrate.Location
            Frmcustomer.VsePanel.Width = 606
        End If
        ' intDoubleClick is a shared counter that guards against re-entry: the body runs only when
        ' this click raises it from 0 to 1, and it is reset to 0 afterwards. A value above zero
        ' left by other code makes every later click skip the body.
        intDoubleClick = intDoubleClick + 1
        If intDoubleClick = 1 Then
            'Showing Customer UI based on SwitchOptimization DB
            Try
                ' blnPriroza chooses how the customer screen is shown. When it is true,
                ' g_IsEvdario shows FrmCustomerSL as a maximized MDI child of this form, and
                ' otherwise CustomerProcedure does the work; when it is false, Frmcustomer is
                ' simply made visible.
                If blnPriroza = True Then
                    If g_IsEvdario Then
                        FrmCustomerSL.MdiParent = Me
                        FrmCustomerSL.Show()
                        FrmCustomerSL.WindowState = FormWindowState.Maximized
                        FrmCustomerSL.BringToFront()
                    Else
                        CustomerProcedure()
                    End If
                Else
                    Frmcustomer.Visible = True
                End If
            Catch ex As Exception
                ' The inner exception's message is preferred when one exists, and the outer
                ' message is used only when there is none.
                If Not ex.InnerException Is Nothing Then
                    MessageBox.Show(ex.InnerException.Message)
                Else
                    MessageBox.Show(ex.Message)
                End If
            End Try
            Cursor = System.Windows.Forms.Cursors.WaitCursor
            Cursor = System.Windows.Forms.Cursors.Default
            ' The counter is reset outside the Try, so a failure caught above still lets the next
            ' click open the screen.
            intDoubleClick = 0
        End If
        'Trace Function success
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarCustomer_Click", "Function EXIT")
        'To fix QC 9295 by adding traces in the function
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarCustomer_Click", "Function EXIT")

    End Sub

    ''' <summary>
    ''' Highlights the templates button and runs TemplateProcedure. On Error is set only after the
    ''' recoloring, so the handler covers only the trace and procedure calls.
    ''' </summary>
    Private Sub toolbarTemplates_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles toolbarTemplates.Click
        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(&H2A, Byte), CType(&H95, Byte), CType(&HDA, Byte))
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        polling_server.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))

        'GET A METHOD CALLED SO BUTTON CODE USED IN MULTIPLE PLACES.
        On Error GoTo Err_Renamed
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarTemplates_Click", "Function Entry")

        'Trace Function Start
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarTemplates_Click", "Function Entry")
        TemplateProcedure()
        'Trace Function success
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarTemplates_Click", "Function EXIT")
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarTemplates_Click", "Function EXIT")

        ' Exit Sub keeps the success path from falling into the error label below it.
        Exit Sub
Err_Renamed:

        ' A failure is written to the detailed trace as description, source and number, and no
        ' message is shown to the user.
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarTemplates_Click", "***********ERROR description*********" & Err.Description)
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarTemplates_Click", "***********ERROR Source*********" & Err.Source)
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarTemplates_Click", "***********ERROR Number*********" & Err.Number)

    End Sub


    ''' <summary>
    ''' Runs ExitProcedure between the entry and exit traces; failures are logged only, with no
    ''' message.
    ''' </summary>
    Private Sub toolbarexit_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles toolbarexit.Click

        On Error GoTo Err_Renamed
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarexit_Click", "Function Entry")

        'Trace Function Start
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarexit_Click", "Function Entry")

        ExitProcedure()

        'Trace Function Start
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarexit_Click", "Function EXIT")
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarexit_Click", "Function EXIT")

        Exit Sub
Err_Renamed:

        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarexit_Click", "***********ERROR description*********" & Err.Description)
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarexit_Click", "***********ERROR Source*********" & Err.Source)
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarexit_Click", "***********ERROR Number*********" & Err.Number)

    End Sub

    ''' <summary>
    ''' Starts logout. The handler returns at once, and LogoutProcedure runs later on the UI thread.
    ''' </summary>
    Private Sub toolbarlogout_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles toolbarlogout.Click
        On Error GoTo Err_Renamed
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarlogout_Click", "Function Entry")

        'Trace Function Start
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarlogout_Click", "Function Entry")
        ' BeginInvoke posts LogoutProcedure to the form's message queue, so the exit traces below
        ' are written and the click event finishes before logout begins.
        BeginInvoke(New MethodInvoker(AddressOf LogoutProcedure))
        'Trace Function success
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarlogout_Click", "Function EXIT")
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarlogout_Click", "Function EXIT")
        Exit Sub
Err_Renamed:
        Call LogTraceError(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarlogout_Click", Err.Description, Err.Number)
        ' The only branch is Case Else, so every error is traced and then shown through
        ' DisplayErrorMsg.
        Select Case Err.Number
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "toolbarlogout_Click")
        End Select
    End Sub

    ''' <summary>
    ''' Highlights the modem button and runs modemProcedure; a failure is passed to LogTraceError
    ''' and no message is shown.
    ''' </summary>
    Private Sub ToolBarModem_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolBarModem.Click

        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(&H2A, Byte), CType(&H95, Byte), CType(&HDA, Byte))
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        polling_server.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))

        On Error GoTo Err_Renamed
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->ToolBarModem_Click", "Function Entry")

        'Trace Function Start
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->ToolBarModem_Click", "Function Entry")
        modemProcedure()
        'Trace Function success
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->ToolBarModem_Click", "Function EXIT")
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->ToolBarModem_Click", "Function EXIT")
        Exit Sub
Err_Renamed:
        Call LogTraceError(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->ToolBarModem_Click", Err.Description, Err.Number)
    End Sub

    ''' <summary>
    ''' Starts the unattended server or scheduler UI. With a scheduler present (g_lHybridOption =
    ''' 1), dialogs first choose the mode and may cancel; the command line is then built from INI
    ''' paths, and the process is launched or an existing scheduler viewer is signalled.
    ''' </summary>
    Private Sub ToolbarUnattended_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolbarUnAttended.Click
        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(&H2A, Byte), CType(&H95, Byte), CType(&HDA, Byte))
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        polling_server.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        On Error GoTo Err_Renamed
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->ToolbarUnattended_click", "Function Entry")

        'Trace Function Start
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->ToolbarUnattended_click", "Function Entry")

        Dim objIniLocal As New clsIniFile
        Dim retVal As Short
        Dim strCmdLine As String
        Dim strExePath As String
        Dim nCmdOption As Short
        Dim sDbase As String
        Dim rsTemp As ADODB.Recordset ''adodb.recordset

        ' The INI exepath has no trailing separator, so one is appended; for example the default
        ' becomes c:\compass\exe\ before comsrvr.exe is added below.
        strExePath = objIniLocal.ini_get("Programs", "exepath", "c:\compass\exe")
        strExePath = strExePath & "\"
        ' QS_PAINT is the default mode. It stays in effect when no scheduler is present, and it
        ' selects the scheduler UI branch further down.
        nCmdOption = QS_PAINT  'Default to CMU Session
        Dim frmUnattServer As frmUnattServer

        ' The server prompt is shown only when g_lHybridOption is 1. With any other value the
        ' dialogs are skipped and nCmdOption keeps QS_PAINT.
        If g_lHybridOption = 1 Then 'UnattServer Prompt only when Scheduler is present

            frmUnattServer = New frmUnattServer
            If frmUnattServer Is Nothing Then
                GoTo Cleanup
            End If

            If g_IsEvdario Or g_IsPAC Then
                frmUnattServer.WindowState = FormWindowState.Minimized
            End If
            ' ShowDialog is modal, so the results below are read only after the user closes the
            ' prompt. Under g_IsEvdario or g_IsPAC the prompt starts minimized but still blocks.
            frmUnattServer.ShowDialog()
            ' An nActionComplete of 0 after the dialog closes is treated as a cancel, and the
            ' method jumps to Cleanup without launching anything.
            If frmUnattServer.nActionComplete = 0 Then
                frmUnattServer = Nothing
                GoTo Cleanup
            End If
            nCmdOption = frmUnattServer.nUnattOption
            frmUnattServer = Nothing

            ' Option 16 opens a second dialog that lists the session's unattended servers from a
            ' recordset.
            If nCmdOption = 16 Then
                rsTemp = New ADODB.Recordset
                rsTemp = gobjSession.LocalOptions.UnattendedServers
                frmUnattendedOptions = New frmSelectUnattended
                frmUnattendedOptions.UnattendedServerChoices = rsTemp

                ' mUnattendedCancel is cleared before the dialog opens, so only a nonzero value
                ' set while this dialog is open cancels the launch.
                mUnattendedCancel = 0
                frmUnattendedOptions.ShowDialog()
                If mUnattendedCancel <> 0 Then
                    GoTo Cleanup
                End If
            End If
        End If 'have scheduler?

        If gODBC = 1 Then
            sDbase = "1"
        Else
            sDbase = "0"
        End If

        ' The executable comes from the SchedulerUI AppFilePath INI key; /develop is added when
        ' gDevelop is nonzero.
        If nCmdOption = QS_PAINT Then
            Dim strSchedName As String
            strSchedName = objIniLocal.ini_get("SchedulerUI", "AppFilePath", "C:\compass\EXE")
            strCmdLine = strSchedName
            strCmdLine = strCmdLine & " /comserver "
            If (gDevelop <> 0) Then
                strCmdLine = strCmdLine & " /develop"
            End If
        Else
            ' The executable is chosen by munattendedOptions: 0 reads the 16-bit application path
            ' from the INI, while 1 and 2 use comsrvr.exe from exepath with a server switch and
            ' /Mode=B. Any other value leaves the Sub here, skipping Cleanup and the exit traces.
            Select Case munattendedOptions
                Case 0
                    Dim strCompassComm16 As String
                    strCompassComm16 = objIniLocal.ini_get("PanelSupported", "NORVIBEX16BitApp", "C:\compass\EXE\comm_16.exe")
                    strCmdLine = strCompassComm16
                    strCmdLine = strCmdLine & " /comserver"
                Case 1 'FBI servers
                    strCmdLine = strExePath & "comsrvr.exe" 'move out from C:\compass\exe
                    strCmdLine = strCmdLine & " /FBI" 'FBI Option
                    strCmdLine = strCmdLine & " /Mode=B" 'Bulk
                Case 2 'BRARANIX servers
                    strCmdLine = strExePath & "comsrvr.exe" 'move out of C:\compass\exe
                    strCmdLine = strCmdLine & " /BRARANIX"  'BRARANIX Option
                    strCmdLine = strCmdLine & " /Mode=B" 'Bulk
                Case Else
                    Exit Sub
            End Select

        End If
        ' The launch runs only when munattendedOptions is 0, 1, 2 or equal to QS_PAINT. In every
        ' other case control falls through to Cleanup and nothing is started.
        Select Case munattendedOptions
            Case 0, 1, 2, QS_PAINT
                ' Str adds a leading space to positive numbers and Trim removes it. For example,
                ' gODBC = 1 and gSignonId = 7 append " /LaunchedFrom20=1 /odbc=1 /u=7".
                strCmdLine = strCmdLine & " /LaunchedFrom20=1 /odbc=" & gODBC & " /u=" & Trim(Str(gSignonId))
                retVal = 0
                ' The button is disabled while the launch runs, so a second click cannot start
                ' another copy. It is re-enabled below on this path, and by the error handler.
                ToolbarUnAttended.Enabled = False
                blnUnattendedOpen = True
                ' In scheduler mode a second copy is not started. If no SCHEDULER_UI process is
                ' found, one is launched; otherwise the viewer window is looked up by its title.
                If nCmdOption = QS_PAINT Then
                    Dim strFindUI As String
                    Dim lReturn As Integer
                    Dim lFindUIHandle As Integer
                    Dim lpSecurity_Attributes As SECURITY_ATTRIBUTES
                    strFindUI = SCHEDULER_UI
                    lFindUIHandle = GetExistingProcess(strFindUI)
                    If lFindUIHandle = 0 Then
                        StartChildAppSynchronous(strCmdLine, SW_SHOW, False)
                    Else
                        Dim strClassName As String
                        Dim strWindowText As String
                        Dim lhWnd As Integer
                        strClassName = vbNullString
                        strWindowText = SCHEDULER_ACT_VIEWER
                        ' FindWindow is called with a null class name and the window title, so any
                        ' window class with that exact title matches.
                        lhWnd = FindWindow(strClassName, strWindowText)
                        If lhWnd > 0 Then
                            lpSecurity_Attributes.lpSecurityDescriptor = 0
                            lpSecurity_Attributes.bInheritHandle = 0
                            lpSecurity_Attributes.nLength = Len(lpSecurity_Attributes)
                            Dim strNameForEvt As String
                            strNameForEvt = "BringSchUI_1E466664_2C16_45e7_B1F8_E18ADA7B0C22"
                            ' CreateEvent opens the named event if another process has already
                            ' created it, and creates it otherwise. Manual reset is on and the
                            ' event starts unsignalled, so SetEvent followed by ResetEvent gives a
                            ' short pulse to any process waiting on that name.
                            lReturn = CreateEvent(lpSecurity_Attributes, 1, 0, strNameForEvt)
                            SetEvent(lReturn)
                            ResetEvent(lReturn)
                        Else
                            ' A running scheduler process with no window of that title is taken to
                            ' mean that the viewer sits in the system tray, so the user is told to
                            ' look there.
                            MsgBox(I18N(59, "Already an instance of Unattended Server Activities Viewer is running!") & vbCrLf & I18N(60, "Please see the System Tray !"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        End If
                    End If
                Else
                    StartChildAppSynchronous(strCmdLine, SW_SHOW, False)
                End If
                ' The button is re-enabled after either launch branch; the cancel and mode jumps
                ' reach Cleanup without having disabled it.
                ToolbarUnAttended.Enabled = True
        End Select

' Cleanup is reached by both dialog cancels, by the normal end of the launch and by Resume from
' the error handler. It restores the default cursor and writes the exit traces.
Cleanup:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        objIniLocal = Nothing
        'Trace Function Start
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->ToolbarUnattended_click", "Function Exit")
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->ToolbarUnattended_click", "Function Exit")
        Exit Sub
Err_Renamed:
        Call LogTraceError(0, "Download32.exe - > frmMDI ->ToolbarUnattended_click", Err.Description, Err.Number)
        Select Case Err.Number
            ' Errors 53 and 76 (file and path not found) show a message naming gEXEPath, or the
            ' current directory when gEXEPath is empty, only when Erl() reports 91; all other
            ' errors go to DisplayErrorMsg.
            Case 53, 76
                Select Case Erl()
                    Case 91
                        MsgBox(I18N(61, "Could not find wdl_comm.exe in directory:") & vbCrLf & "[" & IIf(Len(gEXEPath) <> 0, gEXEPath, CurDir) & "]", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
                    Case Else
                        Call DisplayErrorMsg(Err.Number, Err.Description, "ToolbarUnattended_click")
                End Select
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "ToolbarUnattended_click")
        End Select
        ' A failed launch leaves the button disabled above, so it is enabled again here. Resume
        ' clears the error and still runs Cleanup, which restores the cursor and writes the exit
        ' traces.
        ToolbarUnAttended.Enabled = True
        Resume Cleanup
    End Sub



    ''' <summary>
    ''' Highlights the operator button and opens the operators screen, then disables the modem
    ''' button if a modem setup process is running.
    ''' </summary>
    Private Sub toolbarOperator_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolbarOperator.Click
        toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(&H2A, Byte), CType(&H95, Byte), CType(&HDA, Byte))
        ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))
        polling_server.BackColor = System.Drawing.Color.FromArgb(CType(&H16, Byte), CType(&H65, Byte), CType(&HA3, Byte))

        On Error GoTo Err_Renamed
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarOperator_Click", "Function entry")

        'Trace Function Start
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarOperator_Click", "Function entry")

        ' The wait cursor is shown only while OperatorProcedure runs. If OperatorProcedure raises
        ' an error that it does not handle itself, the jump to the error label leaves the wait
        ' cursor on.
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        OperatorProcedure()
        Cursor = System.Windows.Forms.Cursors.Default

        Dim lProcId As Boolean
        Dim strModemSetupProcId As String
        Dim lModemSetupProcId As Integer
        ' A modem process counts as running if the tracked gProcess(IDX_MODEM) entry is still
        ' active or, failing that, if any process named ModemSetup is found.
        lProcId = ProcessStillActive(gProcess(IDX_MODEM))
        If lProcId = False Then
            strModemSetupProcId = "ModemSetup"
            lModemSetupProcId = GetExistingProcess(strModemSetupProcId)
            If lModemSetupProcId > 0 Then
                lProcId = True
            End If
        End If
        If lProcId = True Then
            ' The modem button is only disabled here; nothing in this method enables it again when
            ' no modem process is found.
            ToolBarModem.Enabled = False
            'Trace Function Start
            Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarOperator_Click", "MODEMSETUP_EXE active:ToolBarModem.Enabled = False ")
        End If

        'Trace Function Start
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarOperator_Click", "Function EXIT")
        'Trace Function Start
        Call LogTraceInfo(g_bTraceFunctionEntry, "Download32.exe - > frmMDI ->toolbarOperator_Click", "Function EXIT")

        Exit Sub
Err_Renamed:

        ' Errors are written to the detailed trace as description, source and number; no message
        ' is shown.
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarCustomer_Click_Err", "***********ERROR description*********" & Err.Description)
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarCustomer_Click_Err", "***********ERROR Source*********" & Err.Source)
        Call LogTraceInfo(g_bTraceDetailedMsgs, "Download32.exe - > frmMDI ->toolbarCustomer_Click_Err", "***********ERROR Number*********" & Err.Number)

    End Sub


    ''' <summary>
    ''' Opens the operators form through a new clsGUIStation, stored in the shared objGUIStation
    ''' field on each call. get_security_access is called only after ShowOperatorsForm returns. Any
    ''' error is shown by DisplayErrorMsg and then ends the Sub through Cleanup.
    ''' </summary>
    Private Sub OperatorProcedure()

        On Error GoTo Err_Renamed
        objGUIStation = New GUIStation.clsGUIStation
        Call objGUIStation.ShowOperatorsForm(gobjSession)
        Call get_security_access()
Cleanup:
        Exit Sub
Err_Renamed:
        Call DisplayErrorMsg(Err.Number, Err.Description, "OperatorProcedure")
        Resume Cleanup
    End Sub  ''OperatorsProcedure

    ''' <summary>
    ''' Returns the primary screen's width in pixels: the width is converted to twips and divided
    ''' back by twips per pixel with integer division, for example 1920 pixels × 15 = 28800 twips,
    ''' and 28800 \ 15 gives 1920. A failure, including a result too large for Short, returns 0.
    ''' </summary>
    Public Function GetScreenResolution() As Short
        On Error GoTo Err_Renamed
        Dim intTemp As Integer
        Dim intTemp2 As Integer
        Dim oBounds As Rectangle
        oBounds = Screen.PrimaryScreen.Bounds
        intTemp2 = PixelsToTwipsX(oBounds.Width) \ TwipsPerPixelX()
        oBounds = Screen.PrimaryScreen.Bounds
        intTemp = PixelsToTwipsY(oBounds.Height) \ TwipsPerPixelY()
        Return intTemp2
Err_Renamed:
        Return 0
    End Function

    ''' <summary>
    ''' Starts HoldDB.exe from the INI exepath without waiting for it; /E20001 is added only when
    ''' gODBC is 0. The Function has no return type and never assigns a result, so callers get
    ''' Nothing, and errors are ignored.
    ''' </summary>
    Private Function LaunchHoldDB()

        On Error GoTo Err_Renamed
        Dim objIniLocal As New clsIniFile
        Dim strExePath As String
        Dim strHoldDB As String
        If objIniLocal Is Nothing Then
            Exit Function
        End If

        strExePath = objIniLocal.ini_get("Programs", "exepath", "c:\compass\exe")

        ' exepath comes from the INI without a trailing separator, so one is added before the file
        ' name.
        strHoldDB = strExePath & "\HoldDB.exe"

        If gODBC = 0 Then
            strHoldDB = strHoldDB & " /E20001"
        End If
        StartChildAppASynchronous(strHoldDB, SW_SHOW, False)

        Exit Function
Err_Renamed:
        'exit the function on error
        Exit Function
    End Function

    ''' <summary>
    ''' Reports whether a file exists by calling FileExists on a late-bound
    ''' Scripting.FileSystemObject. strFileName is not modified. If the object cannot be created or
    ''' the call fails, the handler exits and the function keeps its default result, False.
    ''' </summary>
    Private Function ValidateFileName(ByRef strFileName As String) As Boolean

        On Error GoTo Err_Renamed
        Dim l_objSharedMemFile As Object
        l_objSharedMemFile = CreateObject("Scripting.FileSystemObject")
        ValidateFileName = l_objSharedMemFile.FileExists(strFileName)
        If (Not l_objSharedMemFile Is Nothing) Then
            l_objSharedMemFile = Nothing
        End If
        Exit Function
Err_Renamed:
        'exit the function on error
        Exit Function
    End Function
End Class
