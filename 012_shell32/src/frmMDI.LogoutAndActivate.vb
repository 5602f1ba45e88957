' Partial code for the main MDI window: logging out, reacting to the unattended-options dialog,
' restyling and gating the toolbar and menus each time the window is activated, and testing
' whether one company is active. LogoutProcedure sets the form-level flags mLogging_out and mExit
' before closing the form, so the unload handling that closing triggers can see them. The two
' dialog handlers only record the user's choice in form-level fields. The Activated handler reads
' globals such as SUB_READ_ONLY and SUB_EDIT_IMPORT_SUBSCRIBER and the customer screen's grid to
' decide which menus and buttons stay enabled.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Logs the operator out in a fixed order: refuse if blocking work is reported, set the flags,
    ''' close the customer screen, close this form, then record the logout only if no other form
    ''' remains open and the panel is not in use.
    ''' </summary>
    Private Sub LogoutProcedure()
        On Error GoTo ErrLogoutProcedure

        Dim sproc As String

        ' ProcessesRunning returns a non-empty message when logout must not go ahead; that text is
        ' shown to the user and nothing else changes, so no flag is set and no form is closed.
        sproc = ProcessesRunning(1)
        If sproc <> vbNullString Then
            MessageBox.Show(sproc, DOWNLOAD_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'Set var so this form can know if it is logging out when it processes the
        ' FormUnload procedure.
        mLogging_out = True

        'Logging out -- takes you back to the login screen...
        mExit = True

        ' for Mega tree customer we have own unlaod logic
        If nCustomersLoaded Then
            ' Closed before this form so the customer screen runs its own unload logic while this
            ' form still exists.
            Frmcustomer.Close()
        End If

        ' Closing raises this form's unload handling, which relies on mLogging_out and mExit
        ' already being set above.
        Me.Close()
        Me.Dispose()

        'Don't log out if other windows are open
        If Application.OpenForms.Count > 1 Then
            ' The count is taken after this form is closed, so a value above one means another
            ' form is still open; the logged-in state and the history record are then left as they
            ' are.
            Exit Sub
        Else
            'Exit if we are in unattended mode
            If panel_in_use = True Then
                ' When panel_in_use is True the method stops here, so the operator stays logged in
                ' and no history entry is written.
                Exit Sub
            End If
            'If we got here then reload..
            'and re initialize global vars
            gLoggedIn = False
            ' -1 is the integer form of True, which is how the password form's Logging_out flag is
            ' set here.
            frmpassword.Logging_out = -1
            ' Writes a history entry of kind 2 for the current operator, pairing the session's
            ' login date with the current time.
            gobjSession.Operator_Renamed.LogOperatorHistory(2, gobjSession.Operator_Renamed.id, _
                                    Now, "", gobjSession.LoginDate)
        End If

ExitLogoutProcedure:
        Exit Sub

ErrLogoutProcedure:
        ' Error number 364 is passed over with no message; every other error is reported through
        ' DisplayErrorMsg.
        Select Case Err.Number

            Case 364
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "LogoutProcedure")
        End Select
        ' Every error path leaves through the normal exit label, so the method returns instead of
        ' retrying the failed line.
        Resume ExitLogoutProcedure
        Resume
    End Sub


    ''' <summary>
    ''' Sets mUnattendedCancel to -1, the integer form of True, when the unattended-options dialog
    ''' is cancelled.
    ''' </summary>
    Private Sub frmUnattendedOptions_Cancel() Handles frmUnattendedOptions.Cancel
        mUnattendedCancel = -1
    End Sub


    ''' <summary>
    ''' Stores the option number chosen in the unattended-options dialog in munattendedOptions.
    ''' </summary>
    Private Sub frmUnattendedOptions_ChoseOption(ByRef optionNum As Short) Handles frmUnattendedOptions.ChoseOption
        munattendedOptions = optionNum
    End Sub


    ''' <summary>
    ''' Runs on every activation, for example after a login or logout: first it recolours the
    ''' toolbar to mark the active child screen, then, with error trapping on, it refreshes the time
    ''' zone and applies permission rules to the menus and the customer screen's buttons.
    ''' </summary>
    Private Sub frmMDI_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        Dim rsUF As ADODB.Recordset
        'on entry to this to populate the options afer a login
        'or after the logout..

        If Not Me.ActiveMdiChild Is Nothing Then
            ' The colour (42,149,218) marks the selected toolbar button and (22,101,163) is the
            ' normal colour. If the active child's name matches none of the three tested names,
            ' the colours are left as they were.
            If Me.ActiveMdiChild.Name = "Frmcustomer" Then
                ' For the new Mega Tree customer screen, change the Background
                ' colour of the the left toolbuttons.
                If blnCheckButtonClicked = True Then
                    ' blnCheckButtonClicked chooses which of the customer and scheduled-jobs
                    ' buttons is highlighted while the customer screen is active; the other gets
                    ' the normal colour.
                    toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
                    ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                Else
                    toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                    ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
                End If
                ' The remaining buttons always get the normal colour while the customer screen is
                ' active.
                ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            ElseIf Me.ActiveMdiChild.Name = "frmTemplates" Then
                ' With the templates screen active, only toolbarTemplates is highlighted.
                toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
                ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            ElseIf Me.ActiveMdiChild.Name = "FrmReports" Then
                ' With the reports screen active, only BtnReports is highlighted.
                toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
                BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(218, Byte), Integer))
            End If
        Else
            ' With no active child, every button is reset to the normal colour, and polling_server
            ' is recoloured only in this branch.
            toolbarCustomer.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            ToolBarModem.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            ToolbarOperator.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            ToolBarScheduledJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            toolbarTemplates.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            ToolbarUnAttended.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            ToolBarUnattendedJobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            BtnReports.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
            polling_server.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(163, Byte), Integer))
        End If

        ' Error trapping starts here, so a failure in the recolouring above is not handled by this
        ' method's handler.
        On Error GoTo ErrorHandlerFunction
        Dim objFixApp As FIXEDDBCACHELib.UIFeatureData
        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "Function Entry")
        ' Refreshed on each activation, before any permission checks.
        GetCurrentTimeZone()
        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "After GetCurrentTimeZone")
        If toolbarCustomer.Enabled Then
            LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "If toolbarCustomer.Enabled Then")
            ' Both import and export subscriber menus follow the same SUB_EDIT_IMPORT_SUBSCRIBER
            ' setting; the export menu can still be turned off further down.
            mnuToolsExportSubscribers.Enabled = SUB_EDIT_IMPORT_SUBSCRIBER
            LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuToolsExportSubscribers.Enabled")
            mnuToolsDefineImportSources.Enabled = SUB_EDIT_IMPORT_SUBSCRIBER
            LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuToolsDefineImportSources.Enabled")
            ' The feature lookup below runs only when the operator is in read-only subscriber
            ' mode.
            If SUB_READ_ONLY Then
                LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "If SUB_READ_ONLY Then")
                LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "FIXEDOSLib.Application")
                LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "ADODB.Recordset")
                LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "adCmdUnspecified")

                ' bNotSearch is set to True whenever this read-only branch runs, even if the grid
                ' is empty.
                bNotSearch = True


                ' An empty customer grid skips the lookup, so no controls are disabled.
                If Frmcustomer.tg_customer.Rows.Count() <> 0 Then
                    LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "Frmcustomer.tg_customer.Rows.Count()")
                    ' The panel type revision of the selected grid row is the key matched against
                    ' the feature records below.
                    panel_name_curret_row = Frmcustomer.tg_customer.CurrentRow.Cells.Item("panel_type_rev_id").Value
                    LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "panel_name_curret_row =")
                    LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "objFixApp = ")
                    objFixApp = New FIXEDDBCACHELib.UIFeatureData()
                    If (Not objFixApp Is Nothing) Then
                        ' Loads into rsUF the feature records for feature id 50014. The COM object
                        ' is released right after, because only the recordset is needed.
                        Call objFixApp.GetUIFeatureRSOnUIFeatureId(50014, rsUF)
                        objFixApp = Nothing
                    End If

                    ' Keeps only the records for this panel type revision. For example, a revision
                    ' id of 12 gives the filter "PanelTypeRevId = 12".
                    rsUF.Filter = "PanelTypeRevId = " & panel_name_curret_row.ToString


                    LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "objFixApp.Execute")

                    ' If at least one record matches, the copy, template, schedule, default,
                    ' migrate and export actions are disabled on both the customer screen and the
                    ' menus. This method only disables them and never enables them again.
                    If rsUF.RecordCount > 0 Then
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "If rsUF.RecordCount > 0")
                        Frmcustomer.CmdCopySubscriber.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "CmdCopySubscriber")
                        Frmcustomer.cmdTemplateSubscriber.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "cmdTemplateSubscriber")
                        Frmcustomer.CmdSchedule.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "CmdSchedule")
                        Frmcustomer.cmddefault.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "cmddefault")
                        mnuTemplate.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuTemplate")
                        mnuSchedule.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuSchedule")
                        mnuDefault.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuDefault")
                        mnuCopy.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuCopy")
                        mnuToolsExportAccount.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuToolsExportAccount")
                        mnuMigrate.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuMigrate")
                        mnuExportAccount.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuExportAccount")
                        mnuToolsExportSubscribers.Enabled = False
                        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "mnuToolsExportSubscribers")
                    End If

                    ' Closed on the normal path; the error handler closes it as well if it is
                    ' still open.
                    rsUF.Close()
                    LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "rsUF.Close")
                End If


            End If
        End If

' The normal path falls through to this label, and the error handler also jumps to it, so
' "Function Exit" is logged either way.
ErrHandler:
        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "Function Exit")
        Exit Sub

' Logs the error's description, source and number, and closes rsUF if it was left open, before
' taking the common exit.
ErrorHandlerFunction:
        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "***********ERROR description*********" + Err.Description)
        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "***********ERROR Source*********" + Err.Source)
        LogTraceInfo(0, "Download32.exe - > frmMDI ->MDIForm_Activate", "***********ERROR Number*********" & Err.Number())
        If Not rsUF Is Nothing Then
            If rsUF.State = ADODB.ObjectStateEnum.adStateOpen Then rsUF.Close()
        End If
        GoTo ErrHandler
    End Sub
    ''' <summary>
    ''' Returns True only when CompaniesData reports company 65 as active. It returns False when the
    ''' company is inactive and also when any error occurs, because the result is set to False
    ''' before the call.
    ''' </summary>
    Function IsMTDealerMode() As Boolean
        On Error GoTo ErrorHandler
        Dim objCompanyData As FIXEDDBCACHELib.CompaniesData
        LogTraceInfo(0, "Download32->frmMDI->IsMTDealerMode", "Function ENTRY")
        IsMTDealerMode = False
        objCompanyData = New FIXEDDBCACHELib.CompaniesData()
        If objCompanyData.IsCompanyActive(65) = True Then
            IsMTDealerMode = True
        End If
' Cleanup shared by the success and error paths: the COM object is released and the exit is
' logged.
ErrHandler:
        If Not objCompanyData Is Nothing Then
            objCompanyData = Nothing
        End If
        LogTraceInfo(0, "Download32->frmMDI->IsMTDealerMode", "Function EXIT1")
        Exit Function
ErrorHandler:
        ' The error is logged with its description and number, then control goes to the shared
        ' cleanup, so the caller gets False instead of an error.
        LogTraceError(0, "Download32->frmMDI->IsMTDealerMode", Err.Description, Err.Number)
        GoTo ErrHandler
    End Function
End Class
