' Lets the operator delete or edit the template chosen in the tg_templates grid, and keeps the
' form's buttons in step with how many templates are loaded and with the operator's security
' options. Delete asks for confirmation, refuses when the account is in use, and otherwise purges
' it, reloads the page through RefreshTemplatesForPaging(mLastCriteria) and recomputes button
' states in setupGUI. Edit opens the template detail form and reloads only if it was not
' cancelled. Activation rereads permissions into SUB_DELETE_SUBSCRIBER and SUB_ACCESS_PANELS,
' which setupGUI and later activations use to enable buttons.
Option Strict Off
Option Explicit On
Imports PanelsListBox

Partial Friend Class frmTemplates
	Inherits System.Windows.Forms.Form


    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmddelete.Click
        ' Any error is reported and control resumes at GoHere, so the cursor is reset and focus
        ' returns to the grid.
        On Error GoTo cmddelete_Click_Error

        ' Reading the current row fails when the grid has no current row; that error goes to the
        ' handler.
        mSelectedTemplateAccountId = tg_templates.Rows(tg_templates.CurrentRow.Index).Cells("account_id").Value
        Dim AccountID As Integer
        AccountID = mSelectedTemplateAccountId

        Dim Result As Short

        Dim TmpMsg As String
        Dim strMsg As String
        ' The prompt combines the resource text, the panel name and the business column, labelled
        ' as a template ID or a template name depending on g_IsTemplateIDbased.
        strResInfo = mobjCompassErrRes.Description(752) 'Are you sure you want to delete this account?
        TmpMsg = strResInfo & vbCrLf & vbCrLf
        TmpMsg = TmpMsg & I18N(86, "Panel Name  -  ") & tg_templates.CurrentRow.Cells("panel_name").Value & Chr(13)
        Dim TmpName As String

        If g_IsTemplateIDbased Then
            TmpMsg = TmpMsg & "Template ID  -  " & tg_templates.CurrentRow.Cells("business").Value & Chr(13)
            ' TmpName holds the same label without the confirmation text, for reuse in the in-use
            ' warning.
            TmpName = "Template ID  -  " & tg_templates.CurrentRow.Cells("business").Value & Chr(13)
        Else
            TmpMsg = TmpMsg & I18N(87, "Template Name  -  ") & tg_templates.CurrentRow.Cells("business").Value & Chr(13)
            TmpName = "Template Name  -  " & tg_templates.CurrentRow.Cells("business").Value & Chr(13)
        End If
        ' Only Cancel aborts; OK continues to the delete.
        Result = CShort(MsgBox(TmpMsg, MsgBoxStyle.OKCancel + MsgBoxStyle.Question, DOWNLOAD_CAPTION))
        If Result = MsgBoxResult.Cancel Then
            tg_templates.Focus()
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Dim SubscriberObj As New PanelServer.clsSubscriber
        SubscriberObj = New PanelServer.clsSubscriber
        ' The subscriber is loaded so InUseMessage can name who holds it; a non-empty result
        ' blocks the delete.
        SubscriberObj.Load(gobjSession, AccountID, "", "")
        strMsg = Subscribers.InUseMessage(SubscriberObj)
        If strMsg <> "" Then
            strMsg = TmpName & vbCrLf & I18N(127, "is currently in use/locked by ") _
                                & strMsg & vbCrLf & "You cannot delete this account."
            Result = CShort(MsgBox(strMsg & vbCrLf, MsgBoxStyle.OKOnly, NETWORK_WARNING))
        Else
            ' blnDelSubClick is True only while RefreshTemplatesForPaging runs after a purge, so
            ' that routine can tell this reload apart from others.
            Subscribers.PurgeAccount(AccountID)
            blnDelSubClick = True
            RefreshTemplatesForPaging(mLastCriteria)
            blnDelSubClick = False
            tg_templates.Refresh()
            ' setupGUI recounts the reloaded templates, so removing the last one disables delete,
            ' modify and copy.
            setupGUI()
        End If
GoHere:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        tg_templates.Focus()
        Exit Sub
cmddelete_Click_Error:
        Select Case Err.Number
            Case Else
                ' Every error number takes this branch.
                DisplayErrorMsg((Err.Number), Err.Description, "cmddelete_Click")
                Resume GoHere
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Derives button states from the template count, reading it from the DataSet when blnPriroza
    ''' is set and from the ADODB recordset otherwise.
    ''' </summary>
    Private Sub setupGUI()
        On Error GoTo SetUpGUI_error
        Dim iRecCount As Short
        ' Which source holds the templates depends on blnPriroza: a DataSet when it is set,
        ' otherwise the ADODB recordset.
        If Not blnPriroza Then
            If Not mrecTemplateSubscribers Is Nothing Then
                iRecCount = mrecTemplateSubscribers.RecordCount
            Else
                ' A recordset that was never opened counts as empty.
                iRecCount = 0
            End If
        Else
            iRecCount = mrecTemplateSubscribers_pri.Tables(0).Rows.Count()
        End If
        If iRecCount > 0 Then
            ' Delete uses SUB_DELETE_SUBSCRIBER as last set on activation, while the access option
            ' is reread here.
            SUB_ACCESS_PANELS = gObjCurrentOperator.SecurityOption(SecuritySettings.ACCESS_TEMPLATES)

            cmddelete.Enabled = SUB_DELETE_SUBSCRIBER
            cmdTemplateModify.Enabled = SUB_ACCESS_PANELS
            cmdCopyToTemplate.Enabled = True

            If cmdTemplateModify.Visible Then
                ' Makes modify the form's default button, the one Enter triggers, when it is
                ' visible.
                Microsoft.VisualBasic.Compatibility.VB6.SetDefault(Me.cmdTemplateModify, cmdTemplateModify.Enabled)
            End If

            CmdEdit.Enabled = True
            CmdExport.Enabled = True
            CmdImport.Enabled = True
        Else
            cmddelete.Enabled = False
            cmdTemplateModify.Enabled = False
            cmdCopyToTemplate.Enabled = False
            ' With no templates, the default button follows focus: the search-field controls make
            ' refresh the default, anything else makes add the default.
            Select Case Me.ActiveControl.Name
                Case "txtTemplateNameBegin", "ctlSingleList1", "chkAllRevisions"
                    Microsoft.VisualBasic.Compatibility.VB6.SetDefault(Me.cmdrefresh_0, cmdrefresh_0.Enabled)
                Case Else
                    Microsoft.VisualBasic.Compatibility.VB6.SetDefault(Me.cmdaddTemplate, cmdaddTemplate.Enabled)
            End Select
            CmdEdit.Enabled = False
            CmdExport.Enabled = False
            ' Import stays enabled whether or not templates are present.
            CmdImport.Enabled = True '7558
        End If
        Exit Sub
SetUpGUI_error:
        Select Case Err.Number
            ' Error 91 (object reference not set), for example when no control is active, skips to
            ' the next statement; other errors are displayed and the routine ends.
            Case 91
                Resume Next
        End Select
        DisplayErrorMsg((Err.Number), Err.Description, "SetUpGUI")

    End Sub

    Private Sub cmdEdit_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles CmdEdit.Click
        On Error GoTo cmdedit_Click_Error
        Dim GUISubscriberToolsObj As GUISubscriberTools.clsSubscriberTools
        Dim intAccountID As Integer
        Dim mCurrentTemplateName As String
        Dim mCurrentTemplate_DescriptionName As String
        Dim strWarningMsg As String
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        mSelectedTemplateAccountId = tg_templates.Rows(tg_templates.CurrentRow.Index).Cells("account_id").Value

        intAccountID = mSelectedTemplateAccountId


        ' Editing is refused when 16-bit applications are not supported and the row's panel type
        ' revision is not PA32; below OS major version 6 the message is replaced.
        If Not blnSupport16BitApps And IsPA32(CInt(tg_templates.Rows(tg_templates.CurrentRow.Index).Cells("panel_type_rev_id").Value)) = False Then
            strWarningMsg = I18N(78, "The current OS does not support 16-bit Applications")


            If (System.Environment.OSVersion.Version.Major < 6) Then
                strWarningMsg = I18N(466, "Panel is not supported for the Standard User")
            End If
            MsgBox(strWarningMsg, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            GoTo cmdEdit_Click_Exit
        End If

        ' The business value is passed as the text to edit; in ID-based mode last_name is also
        ' passed as the description.
        mCurrentTemplateName = CStr(tg_templates.Item("business", tg_templates.CurrentRow.Index).Value)
        GUISubscriberToolsObj = New GUISubscriberTools.clsSubscriberTools
        GUISubscriberToolsObj.SetOptionValues = g_strCmdLineHybrid
        GUISubscriberToolsObj.EditedTextValue = mCurrentTemplateName

        If g_IsTemplateIDbased Then
            mCurrentTemplate_DescriptionName = CStr(tg_templates.Item("last_name", tg_templates.CurrentRow.Index).Value)
            GUISubscriberToolsObj.EditedTmpDescriptionValue = mCurrentTemplate_DescriptionName
        End If
        GUISubscriberToolsObj.ShowTemplateDetailForm(gobjSession, intAccountID, Nothing)
        ' The grid is reloaded only when the detail form was not cancelled.
        If Not GUISubscriberToolsObj.CancelPressed Then
            RefreshTemplatesForPaging(mLastCriteria)
            tg_templates.Refresh()
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
' Reached by falling through, by the 16-bit GoTo and from the error handler, so the cursor is
' always restored here.
cmdEdit_Click_Exit:
        Me.Cursor = System.Windows.Forms.Cursors.Default
        If Not GUISubscriberToolsObj Is Nothing Then
            GUISubscriberToolsObj = Nothing
        End If
        Exit Sub
cmdedit_Click_Error:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg((Err.Number), Err.Description, "cmdedit_Click")
                Resume cmdEdit_Click_Exit
        End Select
        Resume
    End Sub


    Private Sub cmdTemplateModify_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTemplateModify.Enter
        ' blnHeader is cleared when the modify button gains focus or receives Enter.
        blnHeader = False
    End Sub
    Private Sub cmdTemplateModify_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmdTemplateModify.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 leaves the modifier flags, e.g. Shift gives 1, Control 2,
        ' Alt 4.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Return Then
            blnHeader = False
        End If
    End Sub
    Private Sub frmTemplates_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' The templates toolbar button gets a distinct colour and every other main toolbar button
        ' shares one colour.
        FrmMdi.toolbarCustomer.BackColor = Color.FromArgb(22, 101, 163)
        FrmMdi.ToolBarModem.BackColor = Color.FromArgb(22, 101, 163)
        FrmMdi.ToolbarOperator.BackColor = Color.FromArgb(22, 101, 163)
        FrmMdi.ToolBarScheduledJobs.BackColor = Color.FromArgb(22, 101, 163)
        FrmMdi.toolbarTemplates.BackColor = Color.FromArgb(42, 149, 218)
        FrmMdi.ToolbarUnAttended.BackColor = Color.FromArgb(22, 101, 163)
        FrmMdi.ToolBarUnattendedJobs.BackColor = Color.FromArgb(22, 101, 163)
        FrmMdi.BtnReports.BackColor = Color.FromArgb(22, 101, 163)
        ' The handler is installed after the colouring, so errors in those lines are not caught by
        ' it.
        On Error GoTo FormTemplate_Activate_Error
        tg_templates.Refresh()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' The delete permission is reread on every activation, so setupGUI sees the current
        ' operator's setting.
        SUB_DELETE_SUBSCRIBER = gObjCurrentOperator.SecurityOption(SecuritySettings.DELETE_TEMPLATES)
        ' Under blnPriroza the access option is not reread here and keeps its earlier value.
        If Not blnPriroza Then
            SUB_ACCESS_PANELS = gObjCurrentOperator.SecurityOption(SecuritySettings.ACCESS_TEMPLATES)
        End If
        ' Buttons are updated only when gTemplateExeOpen is 0; otherwise they keep their previous
        ' state.
        If gTemplateExeOpen = 0 Then
            If tg_templates.Rows.Count <= 0 Then
                cmdTemplateModify.Enabled = False
                cmddelete.Enabled = False
            Else
                cmdTemplateModify.Enabled = SUB_ACCESS_PANELS
                cmddelete.Enabled = SUB_DELETE_SUBSCRIBER
            End If
        End If
FormTemplate_Activate_Exit:
        Exit Sub
FormTemplate_Activate_Error:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg((Err.Number), Err.Description, "FormTemplate_Activate")
                Resume FormTemplate_Activate_Exit
        End Select
        Resume
    End Sub

End Class
