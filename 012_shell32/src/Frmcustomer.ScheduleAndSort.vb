' Schedules an unattended communication job for the selected customer account, and drives the sort
' and search controls above the customer grid. When Schedule is clicked, the handler locks the
' grid and panels, then checks that the selected panel revision can be scheduled. It looks up the
' panel's company and name ids in the shared products recordset and, in some cases, asks whether
' to schedule a Normal or Recurrent job. It then calls ScheduleSubscriberComm and refreshes the
' form. The sort combo handlers share mOldIndex: Enter records it, SelectedIndexChanged compares
' against it to decide whether cmbsort_closeup runs, and Escape restores it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports DBPanelServerDNET
Imports System.Data.OleDb
Imports PanelsListBox

Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Panel that the schedule handler disables along with the grid and the other panels, and
    ''' re-enables on exit.
    ''' </summary>
    Public WithEvents VseCustomer As Windows.Forms.Panel

    ''' <summary>
    ''' Runs the whole scheduling flow behind the Schedule button; any runtime error jumps to
    ''' ErrorMsg, which resumes at exitsub so the controls are always re-enabled.
    ''' </summary>
    Private Sub cmdschedule_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSchedule.Click

        On Error GoTo ErrorMsg

        ' Disabling the grid and panels stops the user from changing the selection while the
        ' prompts and the scheduling call are in progress.
        tg_customer.Enabled = False
        VsePanel.Enabled = False
        VseCustomer.Enabled = False
        VseSearch.Enabled = False
        Dim nRows As Object

        Dim blnisSupported32Bit As Boolean
        Dim temppanel_type_rev_id As Integer = -1
        Dim lcompanyId As Integer
        Dim lPanelNameId As Integer = -1
        Dim iret As Short
        Dim blnPauseJob As Boolean

        ' The rev id comes from the form field mSelectedRevID, and the account id is saved in
        ' mSelectedAccountIDforRefresh for the refresh that follows scheduling.
        Dim lSelectedRevID As Integer = mSelectedRevID
        mSelectedAccountIDforRefresh = mSelectedAccountId

        ' Reads the rev id from the grid's current row. If no row is current, CurrentRow is
        ' Nothing and the error handler takes over.
        Dim icount As Integer = tg_customer.Rows(tg_customer.CurrentRow.Index).Cells("panel_type_rev_id").Value

        ' For panels with 32-bit behaviour, the global 16-bit launch flag is re-read from the
        ' Options menu check state before it is tested further down.
        If Is32BitBehaviourForPanel(icount) Then
            g_bLaunch16bitUI = frmMDI.mnuLaunch16bit.Checked
        End If

        ' A rev id of 0 means the account has no panel, so nothing is scheduled and control falls
        ' through to exitsub.
        If (lSelectedRevID = 0) Then
            MsgBox(i18N(118, "This customer has no panel selected!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
        Else
            ' An empty executable name for the rev id means no active company supports this panel.
            If exe_file_name(lSelectedRevID) = vbNullString Then
                Dim sPanelName As String = Products.PanelName(lSelectedRevID)
                MsgBox(i18N(119, "Panel selected is not supported by the active companies/Panel not Supported - ") & sPanelName, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            ElseIf Not blnSupport16BitApps And IsPA32(lSelectedRevID) = 0 And Not gobjSession.Develop Then
                Dim message As String = i18N(78, "The current OS does not support 16-bit Applications")
                If Environment.OSVersion.Version.Major < 6 Then
                    message = i18N(466, "Panel is not supported for the Standard User")
                End If
                MsgBox(message, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            ElseIf g_bLaunch16bitUI = True And (lSelectedRevID = 152 Or lSelectedRevID = 332) Then
                MsgBox(i18N(210, "Schedule mode is not supported for Destiny Panels in 16 bit!"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Else
                ' Saves the current filter, clears it, then filters the products recordset to this
                ' rev id. The first match supplies company_id and panel_name_id, and the old
                ' filter is restored afterwards. With no match, lcompanyId stays 0 and
                ' lPanelNameId stays -1.
                Dim oldfilter1 As Object
                oldfilter1 = grecAllProducts.Filter
                grecAllProducts.Filter = ADODB.FilterGroupEnum.adFilterNone
                grecAllProducts.Filter = "panel_type_rev_id=" & lSelectedRevID
                lcompanyId = 0
                If grecAllProducts.RecordCount > 0 Then
                    lcompanyId = grecAllProducts.Fields("company_id").Value
                    lPanelNameId = grecAllProducts.Fields("panel_name_id").Value
                End If
                grecAllProducts.Filter = oldfilter1

                ' The Normal/Recurrent prompt only appears when g_IsBRARANIX is set and the
                ' company id is neither 3 nor 40. Otherwise mSelectedmode keeps whatever value it
                ' already had.
                If (g_IsBRARANIX And Not (lcompanyId = 3 Or lcompanyId = 40)) Then
                    Dim objDBSubscriber As DBPanelServerDNET.DBSubscriber
                    objDBSubscriber = New DBPanelServerDNET.DBSubscriber()

                    ' The subscriber object was just created with New, so in practice this check
                    ' does not cause an early exit.
                    If objDBSubscriber Is Nothing Then
                        Exit Sub
                    End If
                    Dim rset, rset1 As ADODB.Recordset
                    Dim scheduledQryNoGroupID As Integer
                    Dim MDLQryNoGroupID As Integer
                    Dim AccountNo As Integer = SelectedAccountId
                    Dim sQuery As String
                    ' Counts this account's mode 0 batches that are in states 0, 5, 9 or 7 and
                    ' have no group (null or 0). The integer account id is concatenated directly
                    ' into the SQL text.
                    sQuery = "SELECT count(*) as abc FROM Unattended_Batches where Account_ID= " & AccountNo
                    sQuery = sQuery & " AND mode = 0 and (State = " & 0 & " OR State = " & 5 & " Or state = " & 9 & " Or state = " & 7 & ")"
                    sQuery = sQuery & " and (Group_ID is null or Group_ID = 0)"
                    rset = objDBSubscriber.GetMDLJobNamesQry(sQuery)
                    scheduledQryNoGroupID = rset.Fields("abc").Value
                    rset.Close()
                    rset = Nothing

                    ' Same count as above but for mode 1 batches. The two counts pick which of the
                    ' four prompts is shown.
                    sQuery = "select count(*) as abc"
                    sQuery = sQuery & " FROM Unattended_Batches"
                    sQuery = sQuery & " WHERE account_id = " & AccountNo
                    sQuery = sQuery & " AND mode = 1 and (State = " & 0 & " OR State = " & 5 & " Or state = " & 9 & " Or state = " & 7 & ")"
                    sQuery = sQuery & " and (Group_ID  is null or Group_ID  = 0)"
                    rset = objDBSubscriber.GetMDLJobNamesQry(sQuery)
                    MDLQryNoGroupID = rset.Fields("abc").Value
                    rset.Close()
                    rset = Nothing
                    Dim selection As Short
                    ' A count of 1 or more is treated as an existing job, so one of the prompts
                    ' below is always shown and sets the mode.
                    If MDLQryNoGroupID = 0 And scheduledQryNoGroupID = 0 Then
                        selection = MsgBox("Do you want to proceed with scheduling a Normal job or Recurrent job? " & Chr(13) & "Click Yes to proceed with Normal Scheduling." & Chr(13) & "Click No to proceed with Recurrent Scheduling.", vbInformation + vbYesNo, DOWNLOAD_CAPTION)
                    ElseIf MDLQryNoGroupID = 0 And scheduledQryNoGroupID >= 1 Then
                        selection = MsgBox("There is already a Normal scheduled job for this account." & Chr(13) & " Do you want to proceed with Normal Job resheduling or schedule a new Recurrent job. " & Chr(13) & "Click Yes to proceed with Normal job resheduling." & Chr(13) & "Click No to proceed with Recurrent Scheduling.", vbInformation + vbYesNo, DOWNLOAD_CAPTION)
                    ElseIf MDLQryNoGroupID >= 1 And scheduledQryNoGroupID = 0 Then
                        selection = MsgBox("There is already a Recurrent scheduled job for this account." & Chr(13) & " Do you want to proceed with resheduling for Recurrent job or schedule a new Normal job. " & Chr(13) & "Click Yes to proceed with Normal job resheduling." & Chr(13) & "Click No to proceed with Recurrent Scheduling.", vbInformation + vbYesNo, DOWNLOAD_CAPTION)
                    ElseIf MDLQryNoGroupID >= 1 And scheduledQryNoGroupID >= 1 Then
                        selection = MsgBox("There is already a Recurrent scheduled job and Normal Job scheduled for this account." & Chr(13) & " Do you want to proceed with resheduling for Normal job or resheduling Recurrent Job. " & Chr(13) & "Click Yes to proceed with Normal job resheduling." & Chr(13) & "Click No to proceed with Recurrent Job rescheduling.", vbInformation + vbYesNo, DOWNLOAD_CAPTION)
                    End If
                    ' With vbYesNo the dialog returns only Yes or No, so in this branch Yes always
                    ' sets mode 0 and No always sets mode 1.
                    If selection = vbYes Then
                        mSelectedmode = 0
                    ElseIf selection = vbNo Then
                        mSelectedmode = 1
                    End If
                End If

                ' Decides whether the job goes to the 32-bit unattended server. With the 16-bit UI
                ' option on and a 32-bit-behaviour panel, the flag is forced to True and the user
                ' is told so.
                blnisSupported32Bit = Products.IsSupported32Bit(lSelectedRevID)
                If g_bLaunch16bitUI = True And Is32BitBehaviourForPanel(lSelectedRevID) Then
                    blnisSupported32Bit = True 'Pretending to be 32 bit because otherwise the schedule GUI doesn't open
                    MsgBox(Internationalization.I18N(444, "You have opted to launch 16bit application by checking 'Always launch 16bit User Interface' under Options menu.") & vbCrLf & "Since the selected panel is not supported in Compass 16-bit, the job will be scheduled for 32-bit Unattended Server.", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                End If
                ' A job is flagged to pause only when the panel is neither 32-bit supported nor
                ' runnable as 16-bit, and its panel name id is in this list. The -1 name id from a
                ' failed lookup never matches.
                If Not blnisSupported32Bit And Not blnSupport16BitApps Then
                    Select Case lPanelNameId
                        Case 345, 344, 304, 314, 303, 302, 312, 143, 145, 313, 146, 137, 172, 147, 144
                            blnPauseJob = True
                    End Select
                End If
                ' CInt on a Boolean yields -1 for True and 0 for False, so the 32-bit argument is
                ' -1 or 0, not 1 or 0.
                ScheduleSubscriberComm(mSelectedAccountId, CInt(blnisSupported32Bit), mSelectedmode, blnPauseJob)
                RefreshMe()

                ' If a panel executable is open after scheduling, the editing buttons and their
                ' menu items are disabled. The exit path does not re-enable them.
                If gPanelExeOpen <> 0 Then
                    Call LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> cmdschedule_Click", "gPanelExeOpen = TRUE :: disbaling controls")
                    cmdTemplateSubscriber.Enabled = False
                    frmMDI.mnuTemplate.Enabled = False
                    cmddefault.Enabled = False
                    frmMDI.mnuDefault.Enabled = False
                    cmdPanelModify.Enabled = False
                    frmMDI.mnuModify.Enabled = False
                    cmdMigrate.Enabled = False
                    frmMDI.mnuMigrateAccount.Enabled = False
                    btndelete.Enabled = False
                    frmMDI.mnuDelete.Enabled = False
                    CmdCopySubscriber.Enabled = False
                    frmMDI.mnuCopy.Enabled = False
                    frmMDI.mnuModify.Enabled = False
                    frmMDI.mnuDelete.Enabled = False
                End If
            End If
        End If
' Shared exit for normal completion and errors. lcompanyId is reused here to hold the rev id, and
' the 16-bit launch flag is re-read from the menu for 32-bit-behaviour panels.
exitsub:
        lcompanyId = lSelectedRevID
        If Is32BitBehaviourForPanel(lcompanyId) Then
            g_bLaunch16bitUI = frmMDI.mnuLaunch16bit.Checked
        End If

        Call LogTraceInfo(0, "Download32.exe -> frmcustomer.frm-> cmdschedule_Click", "Function EXIT")
        ' Re-enables the controls locked at the start and returns focus to the grid.
        tg_customer.Enabled = True
        VsePanel.Enabled = True
        VseCustomer.Enabled = True
        VseSearch.Enabled = True
        tg_customer.Focus()
        Exit Sub

' Logs the error, shows it to the user, then resumes at exitsub so the cleanup above still runs.
ErrorMsg:
        Call LogTraceError(0, "Download32.exe -> frmcustomer.frm-> cmdschedule_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmdSchedule_Click")
        End Select
        Resume exitsub
        Resume
    End Sub
	
    ''' <summary>
    ''' Reconfigures the search inputs, labels and tooltips for the chosen sort option. It only acts
    ''' while blnCheckButtonClicked is set.
    ''' </summary>
    Private Sub cmbsort_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbsort.SelectedIndexChanged

        Dim ss As String
        On Error GoTo cmb_error


        If blnCheckButtonClicked Then
            'CodeChange for PAC-184 - reset the grid to NO column sort
            userSortedColumnName = String.Empty
            userSoretedOrder = String.Empty
            userSelectedRowIndex = -1

            ' The numeric prefix before the first "-" in the item text is 1-based. For example, "4
            ' - Zip Code" trims to "4" and gives position 3. A non-numeric prefix leaves position
            ' at 0, and an item with no "-" makes Substring throw into cmb_error.
            Dim position As Short = 0
            Dim selecteditem As String = cmbsort.SelectedItem.ToString
            selecteditem = Trim(selecteditem.Substring(0, selecteditem.IndexOf("-")))
            Dim d As Integer
            If Integer.TryParse(selecteditem, d) Then
                position = d - 1
            End If
            CSDate_0.Visible = False
            CSDate_1.Visible = False

            Dim sLabel As String
            ' Position 0 searches by receiver plus account number, so it shows both the receiver
            ' box and the "begins with" box.
            If position = 0 Then
                '           Receiver ( + Acct # )             [Orders by Receiver]
                txtbegin.Visible = True
                txtbegin.Tag = i18N(140, "Acct # Begins with")
                Label2.Visible = True
                Label2.Text = i18N(471, "Receiver #")
                txtrcvr.Visible = True
                '            Set custom column header:
                sLabel = Mid(VB6.GetItemString(cmbsort, position), 5)
                Label3.Text = i18N(140, "Acct # Begins with")
                ss = "Receiver"

            Else
                ' Positions 8 to 10 are date searches, so the start and end date pickers replace
                ' the text boxes. ss is never set here, so no input receives focus at the end.
                If position >= 8 And position <= 10 Then
                    'Added to display date range
                    CSDate_0.Visible = True
                    CSDate_1.Visible = True
                    txtgroup.Visible = False
                    txtbegin.Visible = False
                    txtrcvr.Visible = False
                    Label2.Visible = True
                    Label2.Text = "Start Date"
                    Label3.Text = "End Date"
                Else
                    '            (e.g.: Name)                             [Orders by Name]
                    txtbegin.Visible = True

                    'Set custom column header:
                    sLabel = Mid(VB6.GetItemString(cmbsort, position), 5)
                    txtbegin.Tag = sLabel & i18N(143, " Begins with")
                    Label2.Text = i18N(471, "Receiver #")

                    ' MAC Address searches use a "Contains" label; every other field uses "Begins
                    ' with".
                    If sLabel.Contains("MAC Address") Then
                        Label3.Text = sLabel & i18N(551, " Contains")
                    Else
                        Label3.Text = sLabel & i18N(143, " Begins with")
                    End If
                    ss = "Begin"
                    If position = 0 Then
                        Label2.Visible = True
                        txtrcvr.Visible = True
                        ss = "Receiver"
                    Else
                        Label2.Visible = True
                        txtrcvr.Visible = True
                        ss = "Begin"
                    End If
                End If
            End If
            ' Chooses tooltips by position. Cases 6 and 7 build text from the user-defined field
            ' names, cases 1, 2 and 4 change wording when g_IsPAC is set, and the meaning of 11
            ' and 12 depends on g_IsIntl. The date cases set only the refresh button's tooltip.
            Select Case position
                Case 0
                    'Acct#
                    ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0Acct#.Tooltip", "Begins search using Receiver group and Acct # criteria."))
                    ToolTip1.SetToolTip(txtbegin, i18N("Frmcustomer.txtbeginAcct#.Tooltip", "Enter the start of an Acct # to search for."))
                Case 1
                    'LastName
                    If g_IsPAC Then
                        ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and Owner Name criteria.")
                        ToolTip1.SetToolTip(txtbegin, "Enter the start of Owner Name to search for.")
                    Else
                        ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0LastName.Tooltip", "Begins search using Receiver group and Last Name criteria."))
                        ToolTip1.SetToolTip(txtbegin, i18N("Frmcustomer.txtbeginLastName.Tooltip", "Enter the start of an Last Name to search for."))
                    End If
                Case 2
                    'FirstName
                    If g_IsPAC Then
                        ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and Tenant Name criteria.")
                        ToolTip1.SetToolTip(txtbegin, "Enter the start of Tenant Name to search for.")
                    Else
                        ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0FirstName.Tooltip", "Begins search using Receiver group and First Name criteria."))
                        ToolTip1.SetToolTip(txtbegin, i18N("Frmcustomer.txtbeginFirstName.Tooltip", "Enter the start of an First Name to search for."))
                    End If
                Case 3
                    'ZipCode
                    ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0ZipCode.Tooltip", "Begins search using Receiver group and Zip Code criteria."))
                    ToolTip1.SetToolTip(txtbegin, i18N("Frmcustomer.txtbeginZipCode.Tooltip", "Enter the start of an Zip Code to search for."))
                Case 4
                    'Business
                    If g_IsPAC Then
                        '24X7 Subscriber ID
                        ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and 24X7 Subscriber ID criteria.")
                        ToolTip1.SetToolTip(txtbegin, "Enter the start of an 24X7 Subscriber ID to search for.")
                    Else
                        ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0Business.Tooltip", "Begins search using Receiver group and Business criteria."))
                        ToolTip1.SetToolTip(txtbegin, i18N("Frmcustomer.txtbeginBusiness.Tooltip", "Enter the start of an Business to search for."))
                    End If
                Case 5
                    'PanelPhone
                    ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0PanelPhone.Tooltip", "Begins search using Receiver group and Panel Phone criteria."))
                    ToolTip1.SetToolTip(txtbegin, i18N("Frmcustomer.txtbeginPanelPhone.Tooltip", "Enter the start of an Panel Phone to search for."))
                Case 6
                    'User1
                    ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and" + " " + muser_field1 + " criteria.")
                    ToolTip1.SetToolTip(txtbegin, "Enter the start of an" + " " + muser_field1 + " to search for.")
                Case 7
                    'User2
                    ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and" + " " + muser_field2 + " criteria.")
                    ToolTip1.SetToolTip(txtbegin, "Enter the start of an" + " " + muser_field2 + " to search for.")
                Case 8
                    'Created Date
                    ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0CreateDate.Tooltip", "Begins search using Receiver group and Create Date criteria."))

                Case 9
                    'Modified Date
                    ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0ModifiedDate.Tooltip", "Begins search using Receiver group and Modified Date criteria."))
                Case 10
                    'Last Communications Date
                    ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0LastCommunicationDate.Tooltip", "Begins search using Receiver group and Last Communication criteria."))
                Case 11
                    If g_IsIntl Then
                        'MAC Address
                        ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0MACAddress.Tooltip", "Begins search using Receiver group and MAC Address criteria."))
                        ToolTip1.SetToolTip(txtbegin, i18N("Frmcustomer.txtbeginMACAddress.Tooltip", "Enter the start of an MAC Address to search for."))
                    Else
                        'Mass Dwn Job Name
                        ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0MassDownloadJobName.Tooltip", "Begins search using Receiver group and Mass Download Job Name criteria."))
                        ToolTip1.SetToolTip(txtbegin, i18N("Frmcustomer.txtbeginMassDownloadJobName.Tooltip", "Enter the start of an Mass Download Job Name to search for."))
                    End If
                Case 12
                    If g_IsIntl Then
                        'Class Name
                        ToolTip1.SetToolTip(cmdrefresh_0, "Begins search using Receiver group and Class Name criteria.")
                        ToolTip1.SetToolTip(txtbegin, "Enter the start of an Class Name to search for.")
                    Else
                        'MAC Address
                        ToolTip1.SetToolTip(cmdrefresh_0, i18N("Frmcustomer.cmdrefresh_0MACAddress.Tooltip", "Begins search using Receiver group and MAC Address criteria."))
                        ToolTip1.SetToolTip(txtbegin, i18N("Frmcustomer.txtbeginMACAddress.Tooltip", "Enter the start of an MAC Address to search for."))
                    End If
            End Select

            ' Updates txtbegin's length for the newly chosen field after the labels are set.
            set_txtbegin_length()

            'Simulates "CLICK" event:
            If Not cmbsort.SelectedIndex = mOldIndex Then
                cmbsort_closeup(0)
            End If

            VseSearch.Refresh()

            ' Focus goes to the receiver box for position 0 and to the begin box for text
            ' searches; date searches leave focus where it is.
            If ss = "Receiver" Then
                txtrcvr.Focus()
            ElseIf ss = "Begin" Then
                txtbegin.Focus()
            End If

        End If 'End of blnCheckButtonClicked

exit_sub:
        Exit Sub

' Any error shows its number and text, then exits without finishing the remaining setup.
cmb_error:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmbsort_SelectedIndexChanged")
                Resume exit_sub
        End Select

    End Sub

    ''' <summary>
    ''' Handles a sort change that has been committed. The Position_Acct argument is not read.
    ''' </summary>
    Private Sub cmbsort_closeup(ByRef Position_Acct As Short)

        On Error GoTo closeup_error

        ' Returns early while the form is still loading, or when the index matches mOldIndex, so a
        ' repeated event for the same selection does nothing.
        If mLoadingForm Or cmbsort.SelectedIndex = mOldIndex Then Exit Sub

        ' Records the new index first, so later calls for the same selection exit at the check
        ' above.
        mOldIndex = cmbsort.SelectedIndex
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ' Clears the "begins with" text so the old criteria do not carry over to the new sort
        ' field.
        txtbegin.Text = ""

        ' Copies the current search criteria, the selected index and the list's panel_type_rev_id
        ' into a clsSort instance.
        Dim poSort As clsSort = New clsSort
        With poSort
            .begin = txtbegin.Text
            .rcvr = txtrcvr.Text
            .Index = cmbsort.SelectedIndex
            .ptrid = ctlSingleList1_old.panel_type_rev_id
        End With

        tg_customer.Focus()

        GoTo exit_sub

' Error 5 skips the failing line and continues. Any other error is displayed and jumps to the
' cleanup.
closeup_error:
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "optorderby_click")
                GoTo exit_sub
        End Select
        Resume

' Reached by GoTo on both the normal and error paths, so the wait cursor set above is always
' restored.
exit_sub:
        If Not poSort Is Nothing Then
            poSort = Nothing
        End If
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' When the combo gets focus, the modify button is set as the default button and then cleared
    ''' again. The current index is also stored as the baseline for change detection and for Escape.
    ''' </summary>
    Private Sub cmbsort_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbsort.Enter

        On Error GoTo cmb_enter_error
        VB6.SetDefault(cmdPanelModify, True)
        VB6.SetDefault(cmdPanelModify, False)
        mOldIndex = cmbsort.SelectedIndex

exit_sub:
        Exit Sub


cmb_enter_error:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmbsort_Enter")
                Resume exit_sub
        End Select

    End Sub

    ''' <summary>
    ''' Escape (key code 27) puts the combo back to the index stored on Enter or on the last
    ''' committed change.
    ''' </summary>
    Private Sub cmbsort_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmbsort.KeyDown

        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = 27 Then 'system.windows.forms.keys.Escape
            ' Setting SelectedIndex raises SelectedIndexChanged again. Because the index now
            ' equals mOldIndex, cmbsort_closeup is not called.
            cmbsort.SelectedIndex = mOldIndex
        End If

    End Sub
End Class
