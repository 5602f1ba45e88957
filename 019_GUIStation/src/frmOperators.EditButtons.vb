' Handles the edit buttons of the operator-privilege form, which switches between a browse layout
' (Add, Update, Password, Delete, Close and the privilege panels) and an entry layout where
' btndelete reads OK and a cancel button appears, used for adding an operator or changing a
' password. The current mode is read back from localized button and group captions rather than
' from a flag, with bIsInPasswordScreen marking the password variant. Changes go through
' mDisplayOperator: BeginEdit with the session operator opens update, password and delete work,
' build_privilege_string copies the checkboxes in, and ApplyEdit, Delete or CancelEdit finish it,
' with numeric return codes choosing the message shown. Unsaved checkbox changes are tracked in
' Privilig_changes_made and settled by check_for_changes before the form closes.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmOperators
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Serves two roles decided by its caption: captioned Cancel, it leaves entry mode and restores
    ''' the browse layout; otherwise it closes the form, first consulting check_for_changes when
    ''' privilege changes are unsaved.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnclose.Click
        On Error GoTo ErrorHandler
        ' Under Option Compare Text this caption comparison ignores case.
        If btnclose.Text = Internationalization.I18N(3, "&Cancel") Then
            btnclose.Text = Internationalization.I18N(7, "&Close")
            btndelete.Text = Internationalization.I18N(8, "&Delete")
            ' The tags hold help text between pipe delimiters; the same values are restored by the
            ' OK path of BtnDelete_Click, so both ways out of entry mode leave the same browse
            ' state.
            btndelete.Tag = "|" & Internationalization.I18N(9, "Select to delete current operator.") & "|"
            btnclose.Tag = "|" & Internationalization.I18N(10, "Select to exit operator privilege screen.") & "|"
            ' Removes the Enter/Esc bindings that btnpassword_Click gives to btndelete and
            ' btnCancel while in entry mode.
            VB6.SetDefault(Me.btndelete, False)
            VB6.SetCancel(Me.btnclose, False)
            btnadd.Visible = True
            btnupdate.Visible = True
            ' The save-changes label comes back only if an Update was still pending, i.e.
            ' btnupdate is enabled.
            If (Me.btnupdate.Enabled = True) Then
                LblSaveChanges.Visible = True
            End If
            btnpassword.Visible = True
            VSESubscriber.Visible = True
            VSEOther.Visible = True
            VSEUser.Visible = True
            vseAdd.Visible = False
            ' The application panel is shown only when nActiveRelease is 2; other releases keep it
            ' hidden.
            If nActiveRelease = 2 Then
                VSEPanelApplication.Visible = True
            End If
            VSeCurrent.Visible = True
            ' Discards whatever entry mode wrote into mDisplayOperator.
            mDisplayOperator.CancelEdit()
            ' Outside the password screen the checkboxes are redrawn from the restored operator.
            If Not bIsInPasswordScreen Then
                Call update_privilege_display(mDisplayOperator)
            End If

            lstoperators.Focus()
            If Not bIsInPasswordScreen Then
                ' The selection handler is replayed only when a row is selected, so it never runs
                ' with index -1; it reloads that operator's details.
                If lstoperators.SelectedIndex <> -1 Then
                    lstoperators_SelectedIndexChanged(lstoperators, New System.EventArgs())
                End If
            End If
            ' Reset only after both checks above, which depend on it.
            bIsInPasswordScreen = False
            btnCancel.Visible = False
            btnclose.Visible = True
        Else
            ' Makes check_for_changes ask the close-specific question and return the answer
            ' instead of offering to save.
            fromCloseButton = True
            If Privilig_changes_made = True Then
                ' The form closes only when check_for_changes reports yes.
                If check_for_changes() = True Then Me.Close()
            Else
                Me.Close()
            End If
            fromCloseButton = 0
        End If
Proc_Exit:
        Exit Sub
ErrorHandler:
        ' Each error is reported with the handler name and the sub exits at Proc_Exit.
        Select Case Err.Number
            Case Else
                Call station.DisplayErrorMsg(Err.Number, Err.Description, Internationalization.I18N(55, "btnClose_Click"))
                Resume Proc_Exit
                Resume
        End Select
    End Sub

    ''' <summary>
    ''' Also two roles by caption: in browse mode it deletes the selected operator after
    ''' confirmation; captioned OK, it validates and commits either a new operator or a password and
    ''' user-type change.
    ''' </summary>
    Private Sub BtnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btndelete.Click
        Dim ret As Short
        On Error GoTo ErrorHandler

        If btndelete.Text <> Internationalization.I18N(2, "&OK") Then
            ' List item data holds the operator id; when it matches the session operator the
            ' deletion is refused, so the signed-in operator cannot remove themselves.
            If mSessionOperator.id = VB6.GetItemData(lstoperators, lstoperators.SelectedIndex) Then
                strResInfo = mobjCompassErrRes.Description(624)
                MsgBox(strResInfo, MsgBoxStyle.Critical, MY_CAPTION)
                Exit Sub
            End If
            strResInfo = mobjCompassErrRes.Description(625)
            If MsgBox(strResInfo & RTrim(mDisplayOperator.Name) & " ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, MY_CAPTION) = MsgBoxResult.Ok Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                ' Delete runs inside an edit opened with the session operator as the acting user.
                mDisplayOperator.BeginEdit(mSessionOperator)

                ret = mDisplayOperator.Delete()
                ' On 614 the jump to Proc_Exit still resets the wait cursor.
                If ret = 614 Then
                    ' User logged on
                    MsgBox(Internationalization.I18N(22, "You cannot delete the operator who is already logged in !"), MsgBoxStyle.Critical)
                    GoTo Proc_Exit
                ElseIf ret = 0 Then
                    mDisplayOperator = Nothing
                    ' Mono raises the selection change inside RemoveAt, before the entry is gone.
                    RemoveHandler lstoperators.SelectedIndexChanged, AddressOf lstoperators_SelectedIndexChanged
                    lstoperators.Items.RemoveAt(lstoperators.SelectedIndex)
                    AddHandler lstoperators.SelectedIndexChanged, AddressOf lstoperators_SelectedIndexChanged
                    ' Selection moves to the first remaining entry, not to a neighbour of the
                    ' removed one.
                    lstoperators.SelectedIndex = 0
                End If
                ' Runs for every Delete result: after success it loads the newly selected first
                ' entry, and for other failure codes it reloads the current operator.
                Call lstoperators_SelectedIndexChanged(lstoperators, New System.EventArgs())
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
            ' The item count may have changed, so the scrollbar is recomputed.
            SetListboxScrollbar(lstoperators)
        Else            '  "OK"
            ' The vseAdd caption distinguishes a password change from adding an operator.
            If vseAdd.Text = Internationalization.I18N(12, "Change Password") Then
                If txtnewuserpassword.Text = vbNullString Then
                    MsgBox(Internationalization.I18N(13, "Please Enter the New Password!"), MsgBoxStyle.Exclamation, MY_CAPTION)
                    txtnewuserpassword.Focus()
                    Exit Sub
                Else
                    btnCancel.Visible = False
                    btnclose.Visible = True
                    ToolTip1.SetToolTip(CType(btndelete, System.Windows.Forms.Control), Internationalization.I18N("frmOperators.btndelete.Tooltip", "Select to delete the current operator."))
                End If
            Else
                ' Checks run from broad to narrow: both fields empty, a name of only spaces, an
                ' empty name, then an empty password; each failure focuses the offending box and
                ' stays in entry mode.
                If txtnewuser.Text = vbNullString And txtnewuserpassword.Text = vbNullString Then
                    strResInfo = Internationalization.I18N(16, "Please Enter the Operator Name and Password!")
                    MsgBox(strResInfo, MsgBoxStyle.Exclamation, MY_CAPTION)
                    txtnewuser.Focus()
                    Exit Sub
                Else
                    If RTrim(txtnewuser.Text) = vbNullString Then
                        strResInfo = Internationalization.I18N(17, "Please Enter a valid User name!") & vbNewLine & Internationalization.I18N(18, " User name can not be Spaces!")
                        MsgBox(strResInfo, MsgBoxStyle.Exclamation, MY_CAPTION)
                        txtnewuser.Text = vbNullString
                        txtnewuser.Focus()
                        Exit Sub
                    Else
                        If txtnewuser.Text = vbNullString Then
                            strResInfo = Internationalization.I18N(19, "Please Enter the User name!")
                            MsgBox(strResInfo, MsgBoxStyle.Exclamation, MY_CAPTION)
                            txtnewuser.Focus()
                            Exit Sub
                        Else
                            If txtnewuserpassword.Text = vbNullString Then
                                MsgBox(Internationalization.I18N(13, "Please Enter the New Password!"), MsgBoxStyle.Exclamation, MY_CAPTION)
                                txtnewuserpassword.Focus()
                                Exit Sub
                            Else
                                ' Close is shown before the confirmation check; a mismatch below
                                ' swaps the buttons back.
                                btnCancel.Visible = False
                                btnclose.Visible = True
                            End If
                        End If
                    End If
                End If
            End If
            ' The confirmation is compared through UCase, so "Abc" and "ABC" count as matching; on
            ' mismatch both password boxes are cleared.
            If UCase(txtnewuserpassword.Text) <> UCase(txtnewuserpassword2.Text) Then
                strResInfo = mobjCompassErrRes.Description(622)
                MsgBox(strResInfo, MsgBoxStyle.Critical, MY_CAPTION)
                txtnewuserpassword.Text = vbNullString
                btnclose.Visible = False
                btnCancel.Visible = True
                If nActiveRelease = 2 Then
                    VSEPanelApplication.Visible = False
                End If
                txtnewuserpassword2.Text = vbNullString
                txtnewuserpassword.Focus()
                Exit Sub
            End If
            If vseAdd.Text = Internationalization.I18N(1, "Add Operator") Then
                ' A name such as " bob " is trimmed to "bob" and the user may decline to go back
                ' and edit it.
                If txtnewuser.Text <> RTrim(txtnewuser.Text) Or txtnewuser.Text <> LTrim(txtnewuser.Text) Then
                    txtnewuser.Text = RTrim(LTrim(txtnewuser.Text))
                    If MsgBox(Internationalization.I18N(20, "Spaces Trailing/Preceding the User name will be ignored!") & vbNewLine & Internationalization.I18N(21, "Do you want to continue? "), MsgBoxStyle.YesNo + MsgBoxStyle.Question, MY_CAPTION) = MsgBoxResult.No Then
                        txtnewuser.Focus()
                        Exit Sub
                    End If
                End If

                ' These password rules apply only when adding: "   " is rejected as blank and "
                ' pw" for its surrounding spaces, and either way both boxes are cleared.
                If RTrim(LTrim(txtnewuserpassword.Text)) = vbNullString Then
                    MsgBox(Internationalization.I18N(14, "Password cannot be blank spaces"), MsgBoxStyle.OkOnly, MY_CAPTION)
                    txtnewuserpassword.Text = vbNullString
                    txtnewuserpassword2.Text = vbNullString
                    txtnewuserpassword.Focus()
                    Exit Sub
                End If
                If RTrim(LTrim(txtnewuserpassword.Text)) <> txtnewuserpassword.Text Then
                    MsgBox(Internationalization.I18N(15, "Password cannot start/end with blank spaces"), MsgBoxStyle.OkOnly, MY_CAPTION)
                    txtnewuserpassword.Text = vbNullString
                    txtnewuserpassword2.Text = vbNullString
                    txtnewuserpassword.Focus()
                    Exit Sub
                End If

                ' The add path writes and commits without calling BeginEdit here.
                mDisplayOperator.Name = txtnewuser.Text
                mDisplayOperator.Password = txtnewuserpassword.Text
                ' User_Type stores the combo index as text, so index 1 becomes "1".
                mDisplayOperator.User_Type = CmbBxUserType.SelectedIndex.ToString
                build_privilege_string(mDisplayOperator)
                ret = mDisplayOperator.ApplyEdit()
            Else
                mDisplayOperator.BeginEdit(mSessionOperator)
                mDisplayOperator.Password = txtnewuserpassword.Text
                mDisplayOperator.User_Type = CmbBxUserType.SelectedIndex.ToString
                build_privilege_string(mDisplayOperator)
                ret = mDisplayOperator.ApplyEdit()
                ' When the signed-on id is 1 and MasterOrNot is true, the users row for that id is
                ' also set to user type 1 directly in the database after ApplyEdit, whatever the
                ' combo shows.
                If gSignonId = 1 Then
                    If MasterOrNot = True Then
                        Dim rs As New DBPanelServerDNET.clsDisconnectedRecordset()
                        Dim sSql As String
                        sSql = "Update users " & " SET User_type_id =1" & "WHERE " & " User_ID=" & CStr(gSignonId) & ";"
                        rs.Execute(sSql)
                    End If
                End If
                ' Any non-zero combo index displays as Super User and enables _chkSubAccess_2;
                ' index 0 displays as Normal User and disables it.
                If CmbBxUserType.SelectedIndex <> 0 Then
                    _chkSubAccess_2.Enabled = True
                    TxtBxUserType.Text = "Super User"
                Else
                    _chkSubAccess_2.Enabled = False
                    TxtBxUserType.Text = "Normal User"
                End If
            End If

            ' On 606 entry mode stays open with focus on the name box so it can be corrected.
            If ret = 606 Then
                strResInfo = mobjCompassErrRes.Description(623)
                MsgBox(strResInfo, MsgBoxStyle.Information, MY_CAPTION)
                txtnewuser.Focus()
                Exit Sub
            End If
            ' Restores the browse layout like the cancel branch of BtnClose_Click, but without
            ' CancelEdit because the edit has been applied.
            btnclose.Text = Internationalization.I18N(7, "&Close")
            btndelete.Text = Internationalization.I18N(8, "&Delete")
            btndelete.Tag = "|" & Internationalization.I18N(9, "Select to delete current operator.") & "|"
            btnclose.Tag = "|" & Internationalization.I18N(10, "Select to exit operator privilege screen.") & "|"
            VB6.SetDefault(Me.btndelete, False)
            VB6.SetCancel(Me.btnclose, False)
            btnadd.Visible = True
            btnupdate.Visible = True
            If (Me.btnupdate.Enabled = True) Then
                LblSaveChanges.Visible = True
            End If

            btnpassword.Visible = True
            VSESubscriber.Visible = True
            VSEOther.Visible = True
            VSEUser.Visible = True
            If nActiveRelease = 2 Then
                VSEPanelApplication.Visible = True
            End If
            vseAdd.Visible = False
            VSeCurrent.Visible = True
            ' Only an added operator gets a list entry, upper-cased with its id as item data, and
            ' is selected; a password change keeps the existing entry.
            If vseAdd.Text <> Internationalization.I18N(12, "Change Password") Then
                Dim index As Integer = lstoperators.Items.Add(New VB6.ListBoxItem(UCase(mDisplayOperator.Name), mDisplayOperator.Id))
                lstoperators.SelectedIndex = index     'the new one.....
                update_privilege_display(mDisplayOperator)
            End If
            lstoperators.Focus()
            Exit Sub
        End If
Proc_Exit:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
' Error 5 resumes at the following statement so the handler carries on; every other error is
' reported and the sub exits.
ErrorHandler:
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
                Call station.DisplayErrorMsg(Err.Number, Err.Description, Internationalization.I18N(23, "btndelete_click"))
                Resume Proc_Exit
                Resume
        End Select
    End Sub

    ''' <summary>
    ''' Enters the password entry layout for the operator shown in TxtName, hiding browse controls
    ''' and relabelling btndelete as OK.
    ''' </summary>
    Private Sub btnpassword_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnpassword.Click
        On Error GoTo ErrorHandler

        bIsInPasswordScreen = True
        btnclose.Visible = False
        btnCancel.Visible = True
        vseAdd.Visible = True
        vseAdd.Text = Internationalization.I18N(12, "Change Password")
        Label1.Text = Internationalization.I18N(12, "Change Password")
        ' A non-zero SELECTED_USER_TYPE maps to combo index 1, zero to index 0, which also
        ' unchecks and disables _chkSubAccess_2.
        If SELECTED_USER_TYPE <> 0 Then
            CmbBxUserType.SelectedIndex = 1
            _chkSubAccess_2.Enabled = True
        Else
            CmbBxUserType.SelectedIndex = 0
            _chkSubAccess_2.Enabled = False
            _chkSubAccess_2.Checked = False
        End If

        txtnewuserpassword.Text = vbNullString
        txtnewuserpassword2.Text = vbNullString

        ToolTip1.SetToolTip(CType(btndelete, System.Windows.Forms.Control), Internationalization.I18N("frmOperators.btndeleteChangePassword.Tooltip", "Select to update Password / Usertype."))
        ToolTip1.SetToolTip(CType(btnCancel, System.Windows.Forms.Control), Internationalization.I18N("frmOperators.btnCancelChangePassword.Tooltip", "Select to cancel Password / Usertype changes."))

        VSeCurrent.Visible = False
        ' The name is copied from the current operator and locked, so only the password and user
        ' type can change here.
        txtnewuser.Enabled = False
        txtnewuser.Text = TxtName.Text
        txtnewuserpassword.Focus()
        btnadd.Visible = False
        btnupdate.Visible = False
        LblSaveChanges.Visible = False
        btnpassword.Visible = False
        VSESubscriber.Visible = False
        VSEOther.Visible = False
        If nActiveRelease = 2 Then
            VSEPanelApplication.Visible = False
        End If
        VSEUser.Visible = False
        btndelete.Text = Internationalization.I18N(2, "&OK")
        btnCancel.Text = Internationalization.I18N(3, "&Cancel")
        btndelete.Tag = "|" & Internationalization.I18N(24, "Select to update password.") & "|"
        btnclose.Tag = "|" & Internationalization.I18N(25, "Select to cancel password changes.") & "|"
        ' While in this mode Enter triggers btndelete (OK) and Esc triggers btnCancel.
        VB6.SetDefault(Me.btndelete, True)
        VB6.SetCancel(Me.btnCancel, True)
        ' The form's cancel button would otherwise close the whole form.
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.None

Proc_Exit:
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case Else
                Call station.DisplayErrorMsg(Err.Number, Err.Description, Internationalization.I18N(26, "btnpassword_Click"))
                Resume Proc_Exit
                Resume
        End Select
    End Sub

    ''' <summary>
    ''' Saves the displayed operator's name and privilege checkboxes; ApplyEdit's code then decides
    ''' the outcome: 611 warns and carries on, 608 reloads and stops, 606 stops with focus on the
    ''' name.
    ''' </summary>
    Private Sub btnupdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnupdate.Click
        Dim ret As Short
        On Error GoTo ErrorHandler
        LogTraceInfo(0, "GUIStation->frmOperators.frm->btnupdate_click", "Function Entry")
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        LogTraceInfo(0, "GUIStation->frmOperators.frm->btnupdate_click", "TxtName.Text = " & TxtName.Text)
        ' A name of only spaces counts as empty.
        If Len(VB.Trim(TxtName.Text)) = 0 Then
            strResInfo = Internationalization.I18N(27, "Operator name must be entered !")
            MsgBox(strResInfo, MsgBoxStyle.Critical, MY_CAPTION)
            TxtName.Focus()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        mDisplayOperator.BeginEdit(mSessionOperator)
        mDisplayOperator.Name = Trim(TxtName.Text)

        LogTraceInfo(0, "GUIStation->frmOperators.frm->btnupdate_click", "b4 calling build_privilege_string")
        build_privilege_string(mDisplayOperator)
        LogTraceInfo(0, "GUIStation->frmOperators.frm->btnupdate_click", "b4 calling ApplyEdit")
        ret = mDisplayOperator.ApplyEdit()
        ' 611 only warns; execution falls through to finish the save below.
        If ret = 611 Then
            strResInfo = mobjCompassErrRes.Description(627)
            MsgBox(strResInfo, MsgBoxStyle.Exclamation, MY_CAPTION)
        End If
        If ret = 608 Then
            'someone else has updated since you started the edit.
            strResInfo = mobjCompassErrRes.Description(ret) ' (608)
            MsgBox(strResInfo, MsgBoxStyle.Exclamation, MY_CAPTION)
            ' Reloading the selection replaces the stale display with the stored operator.
            lstoperators_SelectedIndexChanged(lstoperators, New System.EventArgs())
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        If ret = 606 Then
            MsgBox(Internationalization.I18N(28, "Operator name already in use, please enter a unique operator name!"), MsgBoxStyle.Critical, MY_CAPTION)
            TxtName.Focus()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        ' When the edited operator is the signed-in one (names compared trimmed and upper-cased),
        ' the privilege array is rebuilt and passed out through EventOperatorUpdate.
        If Trim(UCase(mDisplayOperator.Name)) = Trim(UCase(mSessionOperator.Name)) Then
            Call BuildArrPrivileges()
            RaiseEvent EventOperatorUpdate(arrPrivileges)
        End If
        ' The list entry is renamed in place at the selected index.
        VB6.SetItemString(lstoperators, lstoperators.SelectedIndex, Trim(TxtName.Text))
        VB6.SetDefault(Me.btnupdate, False)
        LblSaveChanges.Visible = False
        ' With the flag cleared and Update disabled, a later close does not prompt about unsaved
        ' changes.
        Privilig_changes_made = changes_made.no
        btnupdate.Enabled = False
        SetListboxScrollbar(lstoperators)
ProcExit:
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case Else
                Call station.DisplayErrorMsg(Err.Number, Err.Description, Internationalization.I18N(29, "btnupdate_Click"))
                Resume ProcExit
                Resume
        End Select
    End Sub

    ''' <summary>
    ''' Copies each checkbox into a numbered security option on the operator; the numbers do not
    ''' follow checkbox order, so each pairing must be kept as written. CShort turns Checked True
    ''' into -1 and False into 0.
    ''' </summary>
    Private Sub build_privilege_string(ByRef DisplayOperator As CompassStationServer.clsOperator)
        On Error GoTo ErrorHandler
        With DisplayOperator

            .Let_SecurityOption(1, CShort(_chkOtherAccess_0.Checked)) ' Suspend Service action.
            .Let_SecurityOption(18, CShort(_chkOtherAccess_1.Checked)) 'Adjust Debit /credit Balance.
            .Let_SecurityOption(16, CShort(_chkOtherAccess_2.Checked)) 'Credit Manual Mask changes.
            .Let_SecurityOption(17, CShort(_chkOtherAccess_3.Checked)) 'SUBSCRIBER SETUP MODULE.
            .Let_SecurityOption(13, CShort(chkuser_code_view.Checked)) 'Access to view "User codes".
            .Let_SecurityOption(5, CShort(chkuser_code_add.Checked))
            .Let_SecurityOption(6, CShort(chkuser_code_modify.Checked))
            .Let_SecurityOption(2, CShort(_chkOtherAccess_4.Checked))
            .Let_SecurityOption(3, CShort(_chkOtherAccess_5.Checked)) 'SignOn with Any CA key .
            .Let_SecurityOption(4, CShort(chkuser_enabled.Checked)) 'Allow car configurtion.
            .Let_SecurityOption(11, CShort(_chkSubAccess_3.Checked)) 'Allow to change ending date for SC & PC.
            .Let_SecurityOption(15, CShort(_chkSubAccess_4.Checked)) 'PULSE_EVENT_RATE_CHANGE.
            .Let_SecurityOption(22, CShort(_chkSubAccess_5.Checked)) 'Provide Reinstate days Option.
            .Let_SecurityOption(8, CShort(_chkSubAccess_0.Checked))
            .Let_SecurityOption(9, CShort(_chkSubAccess_1.Checked)) 'Cancel a Denied Authorization without being forced to place a mask'
            .Let_SecurityOption(10, CShort(_chkSubAccess_2.Checked))
            .Let_SecurityOption(14, CShort(_chkOtherAccess_6.Checked)) 'Credit Pay For Play manual mask changes.
            .Let_SecurityOption(19, CShort(_chkOtherAccess_7.Checked)) 'Status Access & view of Communication  Log.
            .Let_SecurityOption(20, CShort(_chkOtherAccess_8.Checked))
            .Let_SecurityOption(21, CShort(_chkOtherAccess_9.Checked))
            .Let_SecurityOption(23, CShort(_chkOtherAccess_10.Checked))
            .Let_SecurityOption(24, CShort(_chkOtherAccess_11.Checked))
            .Let_SecurityOption(25, CShort(_chkOtherAccess_12.Checked))
            .Let_SecurityOption(27, CShort(_chkOtherAccess_13.Checked))   'FUNDS_TRANSFER
            .Let_SecurityOption(26, CShort(_chkOtherAccess_14.Checked))   'DB_FUNDS_TRANSFER
            ' Option 28 takes the user-type combo index instead of a checkbox, so the user type is
            ' stored as a privilege too.
            .Let_SecurityOption(28, CShort(CmbBxUserType.SelectedIndex))  'OPERATOR_ADMIN_MODULE
            .Let_SecurityOption(29, CShort(chkuser_code_add_modify_without_view.Checked)) 'Access to add modify "without viewing "User codes".
        End With

Proc_Exit:
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case Else
                Call station.DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.build_privilege_string")
                Resume Proc_Exit
        End Select
    End Sub

    ''' <summary>
    ''' Returns a changes_made value only in the close case; from any other caller it offers to save
    ''' through btnupdate_Click and the result stays at the Short default of 0.
    ''' </summary>
    Private Function check_for_changes() As Short

        Dim ModifyUsers As Short
        On Error GoTo ErrorHandler

        If Privilig_changes_made = changes_made.yes Then
            ' fromCloseButton is set by BtnClose_Click around its call.
            If fromCloseButton Then
                strResInfo = mobjCompassErrRes.Description(628)
                ModifyUsers = MsgBox(strResInfo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, MY_CAPTION)
                If ModifyUsers = MsgBoxResult.Yes Then
                    check_for_changes = changes_made.yes
                Else
                    check_for_changes = changes_made.no
                End If
            Else
                strResInfo = mobjCompassErrRes.Description(629)
                ModifyUsers = MsgBox(strResInfo, MsgBoxStyle.YesNo + MsgBoxStyle.Question, MY_CAPTION)
                ' Answering yes runs the whole update handler, including its validation and
                ' messages.
                If ModifyUsers = MsgBoxResult.Yes Then Call btnupdate_Click(btnupdate, New System.EventArgs())
            End If
        End If
Proc_Exit:
        Exit Function
ErrorHandler:
        Select Case Err.Number
            Case Else
                Call station.DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.check_for_changes")
                Resume Proc_Exit
        End Select
    End Function
End Class
