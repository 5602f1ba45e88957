' Opens the selected customer account in an external panel editor program when the modify button
' is clicked. The handler looks up the panel product for the current grid row, then loads the
' account either as a subscriber or, when IsPiranha is set, as a site. It checks lock-out, access
' rights, deletion status and whether another operator is using the account, builds a command line
' and starts the editor through one of several launch routes. On success it records the account as
' in use and disables the account-changing commands until the editor closes. Every path ends at
' the Done label, which resets the cursor, closes recordsets and re-enables the button only when
' no panel program is open.
Option Strict Off
Option Explicit On

Partial Friend Class Frmcustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles both data back ends in one procedure. Control only leaves through Done, through the
    ''' early exit for a negative account id, or through the error handler, which resumes at Done.
    ''' </summary>
    Private Sub cmdPanelModify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPanelModify.Click
        ' The button is disabled before anything else so a second click cannot start a second
        ' launch. Done turns it back on only when gPanelExeOpen is zero.
        cmdPanelModify.Enabled = False
        ' Any runtime error from here on jumps to cmdPanelModify_click_Error, which ends with
        ' Resume Done, so the cleanup still runs after a failure.
        On Error GoTo cmdPanelModify_click_Error

        Dim exe_file_str As String
        Dim vb_start_str As String
        Dim start_cmd_str As String
        Dim rc1 As Short
        Dim blnUseExisting As Boolean
        Dim AccountNumber As Integer
        ' ExeStatus is set to 0, 1, 2 and 3 as each account field is read. The error handler tests
        ' it to tell which read was in progress.
        Dim ExeStatus As Short
        Dim rs As ADODB.Recordset

        ' Stays 0 unless the user agrees to open an account that is already in use. It is then set
        ' to -1, which adds " /V=1" to the command line.
        Dim rc2 As Short
        Dim SingleUserMessage As String
        Dim DialogAnswer As Short

        Dim clsIniFile As SystemUtilityDNET.clsIniFile
        Dim lMsgStatus As Short
        Dim sPathName As String

        ' Set only when 16-bit apps are supported and the product lookup returns one of the listed
        ' panel name ids. It keeps both launch sections off the 32-bit route.
        Dim blnSupress16BitApp As Boolean = False
        Dim intPanelTypeRevID As Integer
        Dim iExeStatus As Short
        Dim strExePath As String
        Dim rs1 As ADODB.Recordset
        Dim CompanyId As Integer
        Dim PanelNameId As Integer
        ' Holds the current filter of the shared grecAllProducts recordset so it can be put back
        ' after the temporary lookup.
        Dim OrgFilter As Object
        ' Passed as the second argument to mPanelApp.Start. It is 0 unless set to 5 by the
        ' non-32-bit branch of the subscriber path or at the start of the site launch.
        Dim lDownLoadApp As Short
        Dim strReceivername As String
        Dim strAccount As String
        Dim AcctInfo As String
        Dim WhoIsUsing As String

        Call LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> cmdPanelModify_click", "Function ENTRY")

        ' When blnHeader is set nothing is launched. Done still re-enables the button when no
        ' panel program is open.
        If blnHeader Then GoTo Done
        exe_file_str = ""
        clsIniFile = New SystemUtilityDNET.clsIniFile
        blnUseExisting = False
        ' If the user forces the 16-bit UI but the selected revision behaves as 32-bit, the force
        ' is dropped for this click and the user is told. Near the end, g_bLaunch16bitUI is reset
        ' from the menu check state.
        If frmMDI.mnuLaunch16bit.Checked Then
            If Is32BitBehaviourForPanel(mSelectedRevID) Then
                g_bLaunch16bitUI = False
                MsgBox(Internationalization.I18N(444, "You have opted to launch 16bit application by checking 'Always launch 16bit User Interface' under Options menu.") & vbCrLf & Internationalization.I18N(445, "16bit application is not available for the selected panel. 32bit Application will be Launched now."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            End If
        End If
        ' A negative id means no account is selected. This exit returns directly, before the wait
        ' cursor is set, so Done's cleanup is not needed.
        If mSelectedAccountId < 0 Then
            cmdPanelModify.Enabled = True
            Exit Sub
        End If
        AccountNumber = mSelectedAccountId
        mSelectedAccountIDforRefresh = mSelectedAccountId
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        CompanyId = 0
        PanelNameId = 0
        ' Without a panel_type_rev_id column the revision stays 0. The filter then becomes
        ' "panel_type_rev_id=0", and a later check reports that no panel is selected.
        If tg_customer.Columns.Contains("panel_type_rev_id") Then
            intPanelTypeRevID = tg_customer.Rows(tg_customer.CurrentRow.Index).Cells("panel_type_rev_id").Value
        End If
        OrgFilter = grecAllProducts.Filter
        ' Temporarily narrows the global product list to the grid row's revision. The first
        ' matching record supplies the panel name id and company id, and both stay 0 when nothing
        ' matches.
        grecAllProducts.Filter = "panel_type_rev_id=" & intPanelTypeRevID
        If grecAllProducts.RecordCount > 0 Then
            PanelNameId = grecAllProducts.Fields("panel_name_id").Value
            CompanyId = grecAllProducts.Fields("company_id").Value
        End If
        ' Restores the original filter so other code reading grecAllProducts sees the full list
        ' again.
        grecAllProducts.Filter = OrgFilter
        If blnSupport16BitApps Then
            ' For these panel name ids, the 16-bit app is suppressed only when 16-bit apps are
            ' supported at all.
            Select Case PanelNameId
                Case 345, 344, 304, 314, 303, 302, 312, 143, 145, 313, 146, 137, 172, 147, 144
                    blnSupress16BitApp = True
            End Select
        End If

        ' Subscriber path. The Else branch further down handles the site back end through
        ' PanelServer.clsSiteDetails.
        If IsPiranha = False Then

            rs1 = New ADODB.Recordset
            mOpenSubscriber = New PanelServer.clsSubscriber


            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "Account_ID = " & mSelectedAccountId)
            ' Load must come before Detail. Detail returning Nothing gives message 1001, and an
            ' empty recordset gives message 725 with the account number.
            mOpenSubscriber.Load(gobjSession, AccountNumber, "", "")

            rs1 = mOpenSubscriber.Detail()
            If rs1 Is Nothing = False Then
                If rs1.EOF Then
                    strResInfo = mobjCompassErrRes.Description(725)
                    MsgBox(AccountNumber & vbCr & strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    GoTo Done
                End If
            Else
                strResInfo = mobjCompassErrRes.Description(1001) & " !"
                MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                GoTo Done
            End If
            ' Takes the 32-bit route only when IsPA32 returns 1, the 16-bit UI is not forced and
            ' the panel is not suppressed. blnUseExisting then selects the command format that
            ' carries the panel name.
            If IsPA32(intPanelTypeRevID) = 1 And g_bLaunch16bitUI = False And blnSupress16BitApp = False Then
                exe_file_str = exe_file_name(intPanelTypeRevID)

                ' A non-empty name from exe_file_name is replaced by the "exename" entry of the
                ' "Programs" ini section, defaulting to PanelEeEditor.exe. An empty name stays
                ' empty and is rejected below.
                If exe_file_str <> "" Then
                    exe_file_str = clsIniFile.ini_get("Programs", "exename", "PanelEeEditor.exe")
                End If
                Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "exe_file_str = " & exe_file_str)

                blnUseExisting = True
            Else
                ' The other route uses the per-revision program name directly and sets the Start
                ' mode to 5.
                exe_file_str = exe_file_name(intPanelTypeRevID)
                lDownLoadApp = 5
                Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "exe_file_str = " & exe_file_str)

            End If

            ' No program name means the launch is refused. Revision 0 reports a customer with no
            ' panel, and any other revision reports the panel name as unsupported.
            If exe_file_str = "" Then
                If intPanelTypeRevID = 0 Then
                    strResInfo = "This customer has no panel selected!"
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Else
                    Dim PanelName As String
                    PanelName = Products.PanelName(intPanelTypeRevID)
                    MsgBox(Internationalization.I18N(119, "Panel selected is not supported by the active companies/Panel not Supported - ") & PanelName, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                End If
                GoTo Done
            End If
            ExeStatus = 0


            ' The account number is replaced with the Account_ID read back from the loaded record,
            ' and that value is what goes on the command line.
            AccountNumber = rs1.Fields("Account_ID").Value
            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "Account_ID = " & AccountNumber)

            ExeStatus = 1
            strReceivername = rs1.Fields("receiver_group").Value
            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "receiver_group = " & strReceivername)

            ExeStatus = 2
            strAccount = rs1.Fields("account_number").Value
            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "account_number = " & strAccount)

            ExeStatus = 3
            ' AcctInfo becomes, for example, "Account RG1-1001" for receiver group "RG1" and
            ' account "1001". It prefixes every status dialog below.
            AcctInfo = "Account " & strReceivername & "-" & strAccount

            'If there is no new upload after the last download for this account
            lMsgStatus = mOpenSubscriber.NewUpload()
            ' A new upload only triggers an information message. It does not stop the launch.
            If lMsgStatus Then
                'Notify user that there is a panel message available in database for this panel
                MsgBox(Internationalization.I18N(129, "There is NEW upload data available") & vbCr & vbCr & Internationalization.I18N(130, "To View Upload Data, select View from the Program Menu") & vbCr & Internationalization.I18N(131, "Then Select Upload (or Shift & F3) *") & vbCrLf & Internationalization.I18N(132, "(* If Autosave Upload option is enabled, Uploaded data would have been automatically saved.)"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            End If

            objSubscriberTools = New GUISubscriberTools.clsSubscriberTools
            ' Leading spaces are trimmed from the account number before the lock-out check here,
            ' but not in the site path.
            LockOut = objSubscriberTools.CheckForLockOut(intPanelTypeRevID, LTrim(strAccount))
            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "LockOut = " & LockOut)

            objSubscriberTools = Nothing

            ' Only a lock-out result of 1 continues. Any other value falls through to GoTo Done,
            ' with no message beyond the trace log.
            If LockOut = 1 Then

                Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "gno_access = " & gno_access)
                ' With blnPriroza set, gno_access is overwritten with 1, so the no-access
                ' check below can never block. The global keeps the value 1 afterwards.
                If blnPriroza Then
                    gno_access = 1
                End If
                ' A gno_access of -1 means no access and shows message 651.
                If gno_access = -1 Then
                    strResInfo = mobjCompassErrRes.Description(651)
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    GoTo Done
                End If
                ' Forcing the 16-bit UI clears g_blnIsPA32, so the launch below takes the
                ' non-32-bit branch.
                If g_bLaunch16bitUI = True Then
                    g_blnIsPA32 = False
                End If
                ' While a template program is open (gTemplateExeOpen = -1), a panel program cannot
                ' be started and message 729 is shown.
                If gTemplateExeOpen = -1 Then
                    strResInfo = mobjCompassErrRes.Description(729)
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    GoTo Done
                End If
                ' Status -1 stops the launch and status 0 asks for confirmation. Any other status
                ' continues without a prompt.
                Select Case mOpenSubscriber.Status()
                    Case -1
                        'The account has been deleted but not purged, cannot be opened
                        MsgBox(AcctInfo & vbCr & Internationalization.I18N(133, "has been deleted and purged"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        GoTo Done
                    Case 0
                        'Account is marked for deletion but not yet deleted. Ok to open?
                        DialogAnswer = MsgBox(AcctInfo & vbCr & Internationalization.I18N(134, "is marked for deletion") & vbCr & Internationalization.I18N(135, "Open this account anyway?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, NETWORK_WARNING)
                        ' With an OK/Cancel box, MsgBox returns 2 for Cancel, so 2 abandons the
                        ' launch.
                        If DialogAnswer = 2 Then 'user hit No
                            GoTo Done
                        End If
                End Select

                'check whether or not currently in use: response values InUseMessage()
                SingleUserMessage = Subscribers.InUseMessage(mOpenSubscriber)

                ' A non-empty InUseMessage means another user has the account. Its text is shown
                ' between the account line and message 730.
                If SingleUserMessage <> "" Then
                    'This account is being used elsewhere
                    strResInfo = mobjCompassErrRes.Description(730)
                    strResInfo = mobjCompassErrRes.Description(730)
                    DialogAnswer = MsgBox(AcctInfo & vbCr & SingleUserMessage & vbCr & strResInfo, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, NETWORK_WARNING)
                    If DialogAnswer = 2 Then 'user hit No
                        GoTo Done
                    Else
                        'Ok to access, but must reset to not in use before exiting this form.
                        rc2 = -1
                    End If
                End If

                ' The station security level is read once per module lifetime, and sSecurityB
                ' keeps that first value for every later launch in both paths.
                If Not blnSecurityResetter Then
                    blnSecurityResetter = True
                    strSecurityLevel = gobjSession.Station.SecurityLevel
                    sSecurityB = " /S=" & strSecurityLevel
                End If

                '********************************************************************************************************************
                'LAUNCHING THE EXE APPLICATION WITH PARAMETERS
                '********************************************************************************************************************
                g_PA_Launched = True
                Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "start_panel_exe ::g_PA_Launched = " & g_PA_Launched)

                ' The program folder comes from the ini file, and a trailing backslash is appended
                ' so the program name can be joined directly.
                sPathName = clsIniFile.ini_get("Programs", DL_INI_FLDNAME_EXE_PATH, "c:\compass\exe")
                sPathName = sPathName & "\"

                'Start the app with parameters
                'Starting the application with single space.
                'EXE NAME ACCOUNT# USER#
                '/DEVELOP IF session is in develop mode


                vb_start_str = ""

                If gobjSession.Develop Then
                    vb_start_str = " /develop"
                End If

                ' vb_start_str starts with a space, for example " /develop /nover" in develop mode
                ' or " /nover" otherwise.
                vb_start_str = vb_start_str + " /nover"
                lPtrId = intPanelTypeRevID
                ' The 32-bit form puts the panel name in the third field. For account 1001 and
                ' sign-on 7 it gives "<path>\<exe> 1001;7;<panel name>; /nover /S=<level>". The
                ' other form drops the panel name field.
                If blnUseExisting And g_bLaunch16bitUI = False And blnSupress16BitApp = False Then

                    start_cmd_str = sPathName & exe_file_str & " " & AccountNumber & ";" & Trim(Str(gSignonId)) & ";" & panelNameUsed(intPanelTypeRevID) & ";" & vb_start_str & sSecurityB


                Else
                    start_cmd_str = sPathName & exe_file_str & " " & AccountNumber & ";" & Trim(Str(gSignonId)) & ";" & vb_start_str & sSecurityB
                End If


                ' rc2 is -1 only after the user accepted an in-use account. The -1 is truthy, so "
                ' /V=1" is appended.
                If rc2 Then 'Account will be accessible, but immediately resetable
                    start_cmd_str = start_cmd_str & " /V=1"
                End If
                mPanelApp = New clschildApp

                BookMarkCt()
                ' Revisions flagged by IsSupported32Bit get extra per-revision options appended
                ' after the security switch.
                If IsSupported32Bit(intPanelTypeRevID) Then
                    start_cmd_str = start_cmd_str & GetExeOptions(intPanelTypeRevID)
                End If

                If g_blnIsPA32 = True And blnSupress16BitApp = False Then 'this is a 32 bit PA
                    ' nCountPA is a module-level counter that is not reset here. Only the first
                    ' 32-bit launch calls PA32Handle, and later ones go straight to Done.
                    nCountPA = nCountPA + 1
                    '*******************************************************************************
                    'For multiple panel editor launches do one handle this should work
                    '*******************************************************************************
                    If nCountPA > 1 Then
                        GoTo Done
                    End If
                    ' rc1 is a Short, and a successful handle call is compared against True, which
                    ' is -1 in VB.
                    rc1 = PA32Handle(start_cmd_str)

                    If rc1 = True Then
                        g_PA_Launched = QS_PAINT
                        Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "If (g_blnIsPA32 = True) Then ::g_PA_Launched = " & g_PA_Launched)
                        Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "If (g_blnIsPA32 = True) Then ::Panel_Name_Launched = " & panelNameUsed(intPanelTypeRevID))

                    Else
                        g_PA_Launched = True
                        Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "If (g_blnIsPA32 = True) ELSE of If rc1 = True Then Then ::g_PA_Launched = " & g_PA_Launched)
                        Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "If (g_blnIsPA32 = True) ELSE of If rc1 = True Then Then ::Panel_Name_Launched = " & panelNameUsed(intPanelTypeRevID))

                    End If
                Else
                    ' Develop sessions always start through mPanelApp.Start with False as the
                    ' third argument, whatever blnSupport16BitApps says.
                    If gobjSession.Develop Then 'non-develop panel app

                        rc1 = mPanelApp.Start(start_cmd_str, lDownLoadApp, False)
                        If rc1 = True Then
                            g_PA_Launched = 16
                            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "16 bit PA If blnSupport16BitApps Then ::g_PA_Launched = " & g_PA_Launched)
                        Else
                            g_PA_Launched = True
                            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "16 bit PA If blnSupport16BitApps Then else of  If rc1 = True Then ::g_PA_Launched = " & g_PA_Launched)
                        End If

                    Else
                        If blnSupport16BitApps Then
                            ' On OS major version 6 or later, for company id 40 or 3, the command
                            ' is prefixed with AppLauncher.exe from the current directory. It is
                            ' then run through PA16_32ModeHandle and marks the launch as 24.
                            If System.Environment.OSVersion.Version.Major >= 6 And (CompanyId = 40 Or CompanyId = 3) Then
                                Dim strExePath1 As String = String.Concat(System.IO.Directory.GetCurrentDirectory(), "\AppLauncher.exe ", start_cmd_str)
                                rc1 = PA16_32ModeHandle(strExePath1)
                                If rc1 = True Then
                                    g_PA_Launched = 24
                                End If
                            Else
                                ' Otherwise the 16-bit program is started with True as the third
                                ' argument. Success marks the launch as 16.
                                rc1 = mPanelApp.Start(start_cmd_str, lDownLoadApp, True)
                                If rc1 = True Then
                                    g_PA_Launched = 16
                                End If
                            End If
                            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "16 bit PA If blnSupport16BitApps Then ::g_PA_Launched = " & g_PA_Launched)
                            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "16 bit PA If blnSupport16BitApps Then ::Panel_Name_Launched = " & panelNameUsed(intPanelTypeRevID))

                        Else
                            Dim strErr As String
                            strErr = Internationalization.I18N(78, "The current OS does not support 16-bit Applications")
                            ' Without 16-bit support nothing is launched. The message depends on
                            ' the OS major version, with below 6 showing message 466 and anything
                            ' else message 78.
                            If System.Environment.OSVersion.Version.Major < 6 Then
                                strErr = Internationalization.I18N(466, "Panel is not supported for the Standard User")
                            End If
                            MsgBox(strErr, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            GoTo Done
                        End If
                    End If
                End If
                ' Only non-32-bit launches mark the account in use through the subscriber object.
                ' m_lAccountInUse is recorded either way.
                If g_blnIsPA32 = False Then
                    mOpenSubscriber.MarkAccountInUse()
                End If
                m_lAccountInUse = AccountNumber

12:

                ' gPanelExeOpen is only ever set here, not cleared, so a value left from an
                ' earlier launch still counts as open.
                If rc1 = True Then
                    gPanelExeOpen = -1
                End If

                ' While a panel program is open, every command that could change or remove the
                ' account is disabled in the form and the MDI menu. timerPanelOpen is started.
                If gPanelExeOpen Then

                    cmdTemplateSubscriber.Enabled = False
                    frmMDI.mnuTemplate.Enabled = False
                    cmddefault.Enabled = False
                    frmMDI.mnuDefault.Enabled = False
                    cmdPanelModify.Enabled = False
                    frmMDI.mnuModify.Enabled = False
                    cmdMigrate.Enabled = False
                    frmMDI.mnuMigrateAccount.Enabled = False
                    CmdSchedule.Enabled = False
                    frmMDI.mnuSchedule.Enabled = False
                    btndelete.Enabled = False
                    frmMDI.mnuDelete.Enabled = False
                    CmdCopySubscriber.Enabled = False
                    frmMDI.mnuCopy.Enabled = False
                    frmMDI.mnuModify.Enabled = False
                    frmMDI.mnuSchedule.Enabled = False
                    frmMDI.mnuDelete.Enabled = False
                    'TEMP
                    timerPanelOpen.Enabled = True
                Else
                    ' On failure the grid is refreshed, message 731 is shown and the subscriber
                    ' object is released. The child app object is released only if a confirmation
                    ' dialog was answered (DialogAnswer is non-zero).
                    RefreshMe()
                    strResInfo = mobjCompassErrRes.Description(731)
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    If Not mOpenSubscriber Is Nothing Then
                        mOpenSubscriber = Nothing
                    End If
                    If DialogAnswer Then
                        If Not mPanelApp Is Nothing Then mPanelApp = Nothing
                    End If

                End If
            Else
                ' Reached when lock-out did not return 1.
                GoTo Done

            End If

        Else

            rs = New ADODB.Recordset
            mOpenSite = New PanelServer.clsSiteDetails

            ' The site path reads the account ID again from the current grid row and
            ' overwrites mSelectedAccountId. Zero or negative goes straight to Done.
            mSelectedAccountId = tg_customer.Rows(tg_customer.CurrentRow.Index).Cells("Account_id").Value
            AccountNumber = mSelectedAccountId
            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "Account_ID = " & AccountNumber)

            If AccountNumber > 0 Then
                mOpenSite.Load(gobjSession, AccountNumber, "", "")
            Else
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                GoTo Done
            End If

            Dim rs3 As ADODB.Recordset
            rs = mOpenSite.Detail()

            If rs Is Nothing = False Then
                If rs.EOF Then
                    strResInfo = mobjCompassErrRes.Description(725)
                    MsgBox(AccountNumber & vbCr & strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    GoTo Done
                End If
            Else
                strResInfo = mobjCompassErrRes.Description(1001) & " !"
                MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                GoTo Done
            End If
            ' A non-null Panel_Family means the site already has a panel type, and its stored
            ' revision replaces the one read from the grid.
            If IsDBNull(rs.Fields("Panel_Family").Value) = False Then
                'If the panel type is not niltyped, assign this account its previously established panel type
                intPanelTypeRevID = rs.Fields("panel_type_rev_id").Value
                Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "panel_type_rev_id = " & intPanelTypeRevID)

            End If

            ' PanelNameId still comes from the earlier product-list lookup. Only 1002 resolves a
            ' program name, so any other id leaves exe_file_str empty and is rejected below.
            If PanelNameId = 1002 Then

                exe_file_str = exe_file_name(intPanelTypeRevID)

            End If
            If exe_file_str = String.Empty Then
                If intPanelTypeRevID = 0 Then
                    strResInfo = "This customer has no panel selected!"
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Else
                    Dim PanelName As String
                    PanelName = Products.PanelName(intPanelTypeRevID)
                    MsgBox(Internationalization.I18N(119, "Panel selected is not supported by the active companies/Panel not Supported - ") & PanelName, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                End If
                GoTo Done
            End If
            ExeStatus = 0

            ' In the site path the command-line account number is the record's AM_Site_ID.
            AccountNumber = rs.Fields("AM_Site_ID").Value
            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "Account_ID = " & AccountNumber)

            ExeStatus = 1
            strReceivername = rs.Fields("site_name").Value
            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "receiver_group = " & strReceivername)

            ExeStatus = 2
            strAccount = rs.Fields("account_number").Value
            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "account_number = " & strAccount)

            ExeStatus = 3


            AcctInfo = "Account " & strReceivername & "-" & strAccount
            objSubscriberTools = New GUISubscriberTools.clsSubscriberTools

            LockOut = objSubscriberTools.CheckForLockOut(intPanelTypeRevID, strAccount)
            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "LockOut = " & LockOut)

            objSubscriberTools = Nothing
            ' As in the subscriber path, any lock-out value other than 1 ends silently at Done.
            ' There is no blnPriroza override of gno_access here.
            If LockOut = 1 Then

                Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "gno_access = " & gno_access)

                If gno_access = -1 Then
                    strResInfo = mobjCompassErrRes.Description(651)
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    GoTo Done
                End If
                If gTemplateExeOpen = -1 Then
                    strResInfo = mobjCompassErrRes.Description(729)
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    GoTo Done
                End If
                ' The site status codes differ from the subscriber ones. Here 1 asks for
                ' confirmation and -1 refuses.
                Select Case mOpenSite.Status()
                    Case -1
                        'The account has been deleted but not purged, cannot be opened
                        MsgBox(AcctInfo & vbCr & Internationalization.I18N(133, "has been deleted and purged"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        GoTo Done
                    Case 1
                        'Account is marked for deletion but not yet deleted. Ok to open?
                        DialogAnswer = MsgBox(AcctInfo & vbCr & Internationalization.I18N(134, "is marked for deletion") & vbCr & Internationalization.I18N(135, "Open this account anyway?"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, NETWORK_WARNING)
                        If DialogAnswer = 2 Then 'user hit No
                            GoTo Done
                        End If
                End Select

                'check whether or not currently in use: response values InUse
                blnUseExisting = mOpenSite.InUse()

                If blnUseExisting Then
                    'This account is being used elsewhere
                    rs3 = New ADODB.Recordset
                    rs3 = mOpenSite.CurrentUseage()
                    WhoIsUsing = CStr(rs3.Fields("operator_name").Value)
                    ' The usage recordset is closed before the dialog so it is not held open while
                    ' the user decides.
                    If rs3.State = ADODB.ObjectStateEnum.adStateOpen Then rs3.Close()
                    rs3 = Nothing
                    strResInfo = mobjCompassErrRes.Description(730)
                    DialogAnswer = MsgBox(AcctInfo & vbCr & Trim(UCase(WhoIsUsing)) & vbCr & strResInfo, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, NETWORK_WARNING)
                    If DialogAnswer = 2 Then 'user hit No
                        GoTo Done
                    Else
                        'Ok to access, but must reset to not in use before exiting this form.
                        rc2 = -1
                    End If
                End If

                If Not blnSecurityResetter Then
                    blnSecurityResetter = True
                    strSecurityLevel = gobjSession.Station.SecurityLevel
                    sSecurityB = " /S=" & strSecurityLevel
                End If

                '********************************************************************************************************************
                'LAUNCHING THE EXE APPLICATION WITH PARAMETERS
                '********************************************************************************************************************
                g_PA_Launched = True
                Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "start_panel_exe ::g_PA_Launched = " & g_PA_Launched)

                iExeStatus = -1

                ' If no CommServer.exe process exists, one is started without waiting. The command
                ' comes from the event viewer ini section, with " /disc" appended.
                iExeStatus = ChildApp.GetExistingProcess("CommServer.exe")
                If iExeStatus > 0 Then
                Else
                    strExePath = clsIniFile.ini_get(DL_INI_OPTION_EVENTVIEWER, "ComServerExe", DL_INI_DVAL_EVNT_EXE_PATH)
                    strExePath = strExePath & " /disc"
                    ChildApp.ExecCmdASynchronous(strExePath, 0, False)

                End If

                ' The site program folder uses the "piranhaexepath" key rather than the subscriber
                ' path key.
                sPathName = clsIniFile.ini_get("Programs", "piranhaexepath", "c:\compass\exe")
                sPathName = sPathName & "\"

                If gobjSession.Develop Then
                    vb_start_str = " /develop"
                End If
                vb_start_str = vb_start_str + " /nover"
                lPtrId = intPanelTypeRevID
                ' The site command is space separated, for example "<path>\<exe> 5001 <signon
                ' name>" for site id 5001. vb_start_str and sSecurityB are not part of it.
                start_cmd_str = sPathName & exe_file_str & " " & AccountNumber & " " & Trim(gSignonName)
                mPanelApp = New clschildApp

                BookMarkCt()
                ' In this path a forced 16-bit UI sets g_blnIsPA32 to True, the opposite of the
                ' subscriber path. The 32-bit branch below then runs unless the panel is
                ' suppressed.
                If g_bLaunch16bitUI = True Then
                    g_blnIsPA32 = True
                End If
                lDownLoadApp = 5
                IsPA32(intPanelTypeRevID)
                If g_blnIsPA32 = True And blnSupress16BitApp = False Then 'this is a 32 bit PA
                    ' Shares the same module-level nCountPA as the subscriber path, so only the
                    ' first 32-bit launch from either path calls PA32Handle.
                    nCountPA = nCountPA + 1
                    '*******************************************************************************
                    'For multiple panel editor launches do one handle this should work
                    '*******************************************************************************
                    If nCountPA > 1 Then
                        GoTo Done
                    End If
                    rc1 = PA32Handle(start_cmd_str)

                    If rc1 = True Then
                        g_PA_Launched = QS_PAINT
                        Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "If (g_blnIsPA32 = True) Then ::g_PA_Launched = " & g_PA_Launched)

                    Else
                        g_PA_Launched = True
                        Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "If (g_blnIsPA32 = True) ELSE of If rc1 = True Then Then ::g_PA_Launched = " & g_PA_Launched)

                    End If
                Else
                    If gobjSession.Develop Then 'non-develop panel app
                        rc1 = mPanelApp.Start(start_cmd_str, lDownLoadApp, False)
                        If rc1 = True Then
                            g_PA_Launched = 16
                            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "16 bit PA If blnSupport16BitApps Then ::g_PA_Launched = " & g_PA_Launched)
                        Else
                            g_PA_Launched = True
                            Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "16 bit PA If blnSupport16BitApps Then else of  If rc1 = True Then ::g_PA_Launched = " & g_PA_Launched)
                        End If

                    Else
                        If blnSupport16BitApps Then
                            ' With 16-bit support the site program is started with False as the
                            ' third argument, unlike the True used in the subscriber path.
                            rc1 = mPanelApp.Start(start_cmd_str, lDownLoadApp, False)
                            If rc1 = True Then
                                g_PA_Launched = 16
                                Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "16 bit PA If blnSupport16BitApps Then ::g_PA_Launched = " & g_PA_Launched)
                            Else
                                g_PA_Launched = True
                                Call LogTraceInfo(0, "Download32.exe ->frmcustomer->cmdPanelModify_click", "16 bit PA If blnSupport16BitApps Then else of  If rc1 = True Then ::g_PA_Launched = " & g_PA_Launched)
                            End If


                        Else
                            Dim strErr As String
                            strErr = Internationalization.I18N(78, "The current OS does not support 16-bit Applications")
                            If System.Environment.OSVersion.Version.Major < 6 Then
                                strErr = Internationalization.I18N(466, "Panel is not supported for the Standard User")
                            End If
                            MsgBox(strErr, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            GoTo Done
                        End If
                    End If
                End If

                If rc1 = True Then
                    gPanelExeOpen = -1
                End If

                ' The site path marks the account in use whether or not the launch succeeded.
                mOpenSite.MarkAccountInUse()
                m_lAccountInUse = AccountNumber
                ' Same lock-down of commands as the subscriber path. Done will then leave
                ' cmdPanelModify disabled.
                If gPanelExeOpen Then

                    cmdTemplateSubscriber.Enabled = False
                    frmMDI.mnuTemplate.Enabled = False
                    cmddefault.Enabled = False
                    frmMDI.mnuDefault.Enabled = False
                    cmdPanelModify.Enabled = False
                    frmMDI.mnuModify.Enabled = False
                    CmdSchedule.Enabled = False
                    frmMDI.mnuSchedule.Enabled = False
                    btndelete.Enabled = False
                    frmMDI.mnuDelete.Enabled = False
                    CmdCopySubscriber.Enabled = False
                    frmMDI.mnuCopy.Enabled = False
                    frmMDI.mnuModify.Enabled = False
                    frmMDI.mnuSchedule.Enabled = False
                    frmMDI.mnuDelete.Enabled = False
                    cmdMigrate.Enabled = False
                    frmMDI.mnuMigrateAccount.Enabled = False


                    'TEMP
                    timerPanelOpen.Enabled = True
                    'END TEMP
                Else

                    ' On failure the site object is released. The child app is dropped only when a
                    ' dialog answer was recorded.
                    RefreshMe()
                    strResInfo = mobjCompassErrRes.Description(731)
                    MsgBox(strResInfo, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    If Not mOpenSite Is Nothing Then mOpenSite = Nothing
                    If DialogAnswer Then
                        If Not mPanelApp Is Nothing Then mPanelApp = Nothing
                    End If

                End If
            Else
                GoTo Done

            End If
        End If


        ' Undoes the one-click override from the start by copying the menu check back into
        ' g_bLaunch16bitUI. Paths that jump to Done skip this.
        If Is32BitBehaviourForPanel(intPanelTypeRevID) Then
            g_bLaunch16bitUI = frmMDI.mnuLaunch16bit.Checked
        End If

' Common exit for every path. It logs the exit, restores the cursor, closes any open recordsets
' and releases the ini reader.
Done:
        Call LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> cmdPanelModify_click", "Function EXIT")

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        If rs1 Is Nothing = False Then
            If rs1.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs1.Close()
            End If
            rs1 = Nothing
        End If
        If rs Is Nothing = False Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If clsIniFile Is Nothing = False Then
            clsIniFile = Nothing
        End If
        ' The button stays disabled while a panel program is recorded as open, matching the
        ' lock-down above.
        If Not gPanelExeOpen Then
            cmdPanelModify.Enabled = True
        End If

        Exit Sub
' Logs the error first, then decides whether to show anything to the user.
cmdPanelModify_click_Error:
        Call LogTraceError(0, "Download32.exe -> frmcustomer.frm-> cmdPanelModify_click", Err.Description, Err.Number)
        Select Case Err.Number
            ' Error 94 is VB's invalid use of Null. A message is shown only when ExeStatus is 1,
            ' the receiver group or site name read, and other stages stay silent.
            Case 94
                If ExeStatus = 1 Then
                    'This customer has no receiver group. Panel Application UI cannot be launched.
                    MsgBox(Internationalization.I18N(137, "This customer has no receiver group. Panel Application UI cannot be launched."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                End If
            ' Any other error is shown through DisplayErrorMsg, and the subscriber and child app
            ' objects are released.
            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "cmdPanelModify_click")
                If Not mOpenSubscriber Is Nothing Then
                    mOpenSubscriber = Nothing
                End If
                If Not mPanelApp Is Nothing Then
                    mPanelApp = Nothing
                End If
        End Select
        ' Resuming at Done runs the same cleanup as a normal exit, including the button re-enable
        ' check.
        Resume Done
        Resume
    End Sub

End Class
