' Handles the operator list and the privilege checkboxes of the operators form; Option Compare
' Text makes the string tests here, such as the user-type text and GetUser_Type checks, ignore
' case. The list is filled from the station's operator recordset, with each operator's user_id
' stored as item data so that SelectedOperatorId can map a row back to an id.
' update_privilege_display copies one operator's SecurityOption flags into the checkboxes, and
' BuildArrPrivileges reads the same checkboxes back into arrPrivileges at the same option indices.
' The CheckedChanged and TextChanged handlers link related checkboxes and mark the form dirty.
' They all return early while mDisplaying_user_privileges is set, so loading an operator never
' counts as an edit.
Option Compare Text

#Region "Imports"

Imports CompassStationServer
Imports CompassStationServer.clsOperator
Imports CompassStationServer.clsOperators
Imports DBPanelServerDNET
Imports Microsoft.VisualBasic.Compatibility

Imports System.Xml
Imports CompassUtil.clsStrings

#End Region

Partial Friend Class frmOperators
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Rebuilds the list from mobjStation.OperatorsList. Each row's Name is shown in uppercase, and
	''' its user_id is attached as item data on the same index. An empty recordset shows message 631
	''' and leaves the list empty. Any error is reported and then jumps to the same cleanup, so the
	''' sub never leaves a half-filled list without a message.
	''' </summary>
	Private Sub lstOperators_fill()
		Dim rsOperators As ADODB.Recordset
		Dim ListboxIndex As Integer


		On Error GoTo ErrHandler

		lstOperators.Items.Clear()

		rsOperators = New ADODB.Recordset
		rsOperators = mobjStation.OperatorsList

		' BOF or EOF straight after fetching means there are no rows. The loop and the selection
		' of row 0 are then skipped, because setting SelectedIndex to 0 on an empty list would
		' raise an error.
		If rsOperators.BOF Or rsOperators.EOF Then
			strResInfo = mobjCompassErrRes.Description(631)
			MsgBox((strResInfo), MsgBoxStyle.Information)
			GoTo EmptyList
		End If
		Do While Not rsOperators.EOF

			ListboxIndex = lstOperators.Items.Add(UCase(rsOperators.Fields("Name").Value))
			VB6.SetItemData(lstOperators, ListboxIndex, CInt(rsOperators.Fields("user_id").Value))

			rsOperators.MoveNext()
		Loop 

		' Every successful refill ends with the first operator selected.
		lstOperators.SelectedIndex = 0

EmptyList: 
		If Not rsOperators Is Nothing Then
			rsOperators = Nothing
		End If

		Exit Sub

ErrHandler: 
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.lstOperators_fill")
				Resume EmptyList
		End Select
		Resume
	End Sub

	''' <summary>
	''' Type-ahead search. Keys with codes 48 to 122 are added to LstOpKeyString, which starts over
	''' when more than one second has passed since the last key. LstOpKeyLastTime is an OLE
	''' Automation date counted in days, so 1/86400 is one second. For example, typing S then M
	''' within a second searches for "SM", while a pause followed by T searches for "T" alone. Other
	''' keys pass through unchanged.
	''' </summary>
	Private Sub lstOperators_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles lstOperators.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		On Error GoTo ErrHandler

		Select Case KeyAscii
		Case 48 To 122
			
			If Now > DateTime.FromOADate(LstOpKeyLastTime + 1 / 86400) Then
				LstOpKeyString = vbNullString
			End If
			
			LstOpKeyString = LstOpKeyString & Chr(KeyAscii)
			' Sends the accumulated string to the list's window. Any returned index other than -1
			' becomes the new selection, and -1 leaves the selection as it was.
			Dim retval As Short = mobjGUI.GUISendMessagebyString((lstOperators.Handle.ToInt32), 399, -1, LstOpKeyString)
			
			If retval <> -1 Then
				lstOperators.SelectedIndex = retval
			End If
			
			LstOpKeyLastTime = Now.ToOADate
			' Zeroing the key makes the exit code mark it handled, so the ListBox's own
			' first-letter search cannot move the selection that was just made.
			KeyAscii = 0
		End Select

ExitHere: 
		GoTo EventExitSub

ErrHandler: 
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.lstOperators_KeyPress")
				Resume ExitHere
		End Select

EventExitSub: 
		' Writes the possibly changed key back; Chr(0) together with Handled suppresses it.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	''' <summary>
	''' Selects the cmbgroups entry whose item data equals group_id and stops at the first match. If
	''' no entry matches, the current selection is left unchanged.
	''' </summary>
	Private Sub Position_Group(ByRef group_id As Integer)

		On Error GoTo ErrHandler
		Dim i As Short

		For i = 0 To cmbgroups.Items.Count - 1
			If VB6.GetItemData(cmbgroups, i) = group_id Then
				cmbgroups.SelectedIndex = i
				Exit For
			End If
		Next 

ExitHere: 
		Exit Sub

ErrHandler: 
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.Position_Group")
				Resume ExitHere
		End Select
	End Sub

	''' <summary>
	''' The timer is disabled first, so each enabling produces exactly one run. That run calls
	''' Refresh on mDisplayOperator and then redraws its privileges.
	''' </summary>
	Private Sub timerlstOperators_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timerLstOperators.Tick

		On Error GoTo ErrHandler

		timerLstOperators.Enabled = False

		mDisplayOperator.Refresh()
		update_privilege_display(mDisplayOperator)

ExitHere: 
		Exit Sub

ErrHandler: 
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.timerlstOperators_Timer")
				Resume ExitHere
		End Select
		Resume
	End Sub

	''' <summary>
	''' Marks the form dirty: shows LblSaveChanges, sets Privilig_changes_made, enables btnupdate
	''' and makes it the default button. The guard skips this while update_privilege_display writes
	''' TxtName itself. The LblSaveChanges test means only the first edit after a display does the
	''' work. The checkbox handlers below repeat this pattern.
	''' </summary>
	Private Sub TxtName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtName.TextChanged

		If mDisplaying_user_privileges Then Exit Sub

		If btnupdate.Visible Then
			If Not LblSaveChanges.Visible Then
				LblSaveChanges.Visible = True
				Privilig_changes_made = True
				btnupdate.Enabled = True
				VB6.SetDefault(btnupdate, True)
			End If
		End If

	End Sub
Private Sub TxtName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtName.Enter

		' Selects the whole name on entry, so typing replaces it.
		TxtName.SelectionStart = 0
		TxtName.SelectionLength = Len(TxtName.Text)

	End Sub
	Private Sub TxtName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtName.KeyPress
		'Get the ascii
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		'If the tick is clicked
		If KeyAscii = 39 Then 'Prevent Apostrophe so SQLServer records can be searched !
			KeyAscii = 0 'Convert the apostrphe to 0 so no is printed
		End If

		' Chr(0) stays 0 after UCase, so Handled is set only for the apostrophe; for example, "a"
		' (97) becomes "A" (65).
		KeyAscii = Asc(UCase(Chr(KeyAscii))) 'convert to uppercase

		eventArgs.KeyChar = Chr(KeyAscii)

		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub


	''' <summary>
	''' Same filter as TxtName_KeyPress, so new names are typed in uppercase, like the names
	''' lstOperators_fill shows.
	''' </summary>
	Private Sub txtnewuser_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtnewuser.KeyPress
		'Get the ascii
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		'If the tick is clicked
		If KeyAscii = 39 Then 'Prevent Apostrephe so SQLServer records can be searched !
			KeyAscii = 0 'Convert the apostrphe to 0 so no is printed
		End If

		KeyAscii = Asc(UCase(Chr(KeyAscii))) 'Convert to Uppercase

		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

 

	''' <summary>
	''' Password keys are not uppercased, so the typed case is kept; only the apostrophe is blocked.
	''' </summary>
	Private Sub txtnewuserpassword_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtnewuserpassword.KeyPress
		'Get the ascii
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		'If the tick is clicked
		If KeyAscii = 39 Then 'Prevent Apostrophe so SQLServer records can be searched !
			KeyAscii = 0 'Convert to 0 so no is printed
		End If

		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

 

	''' <summary>
	''' Uses the same filter as the first password box, so both entries are filtered alike.
	''' </summary>
	Private Sub txtnewuserpassword2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtnewuserpassword2.KeyPress
		'Get the ascii
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		'If the tick is clicked
		If KeyAscii = 39 Then 'Prevent Apostrophe so SQLServer records can be searched !
			KeyAscii = 0 'Convert to 0 so no is printed
		End If

		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	''' <summary>
	''' Loads one operator into the form. mDisplaying_user_privileges stays True for the whole run
	''' and is reset at ExitHere even after an error. A Nothing operator skips the copying but still
	''' gets the user-type check and the reset of the dirty state.
	''' </summary>
	Private Sub update_privilege_display(ByRef DisplayOperator As clsOperator)
		

		On Error GoTo ErrHandler
		'This is NOT a user action - When operators privileges are changed, the privilege flags
		'are set here, but these are not user changes - they are just setting the flags to their current state !
		mDisplaying_user_privileges = True
		If Not DisplayOperator Is Nothing Then
			
			'other %Access
			_chkOtherAccess_0.Checked = DisplayOperator.SecurityOption(1) 'This is added to keep values for privilages during the user updation of the Operator than originaly existing vales .
			' Checkbox numbers do not follow option numbers; for example, _chkOtherAccess_1 shows
			' option 18 and _chkOtherAccess_2 shows option 16. BuildArrPrivileges writes each
			' checkbox back to the same index, so the two maps must be changed together.
			_chkOtherAccess_1.Checked = DisplayOperator.SecurityOption(18)
			_chkOtherAccess_2.Checked = DisplayOperator.SecurityOption(16)
			_chkOtherAccess_3.Checked = DisplayOperator.SecurityOption(17)

			'user %Access
			chkuser_enabled.Checked = DisplayOperator.SecurityOption(4)
			chkuser_code_view.Checked = DisplayOperator.SecurityOption(13)
			chkuser_code_add.Checked = DisplayOperator.SecurityOption(5)
			chkuser_code_modify.Checked = DisplayOperator.SecurityOption(6)
			chkuser_code_add_modify_without_view.Checked = DisplayOperator.SecurityOption(29)
			'Other %Access
			_chkOtherAccess_4.Checked = DisplayOperator.SecurityOption(2)
			_chkSubAccess_0.Checked = DisplayOperator.SecurityOption(8)
			_chkSubAccess_1.Checked = DisplayOperator.SecurityOption(9)
			_chkSubAccess_2.Checked = DisplayOperator.SecurityOption(10)
			' This enabled state is overwritten further down by the test on the user-type text.
			_chkSubAccess_2.Enabled = DisplayOperator.SecurityOption(28)
			_chkSubAccess_3.Checked = DisplayOperator.SecurityOption(11)
			_chkSubAccess_4.Checked = DisplayOperator.SecurityOption(15)
			_chkSubAccess_5.Checked = DisplayOperator.SecurityOption(22)

			'Compass Security: other %Access
			_chkOtherAccess_5.Checked = DisplayOperator.SecurityOption(3)
			'Compass Security: other %Access
			_chkOtherAccess_6.Checked = DisplayOperator.SecurityOption(14)
			_chkOtherAccess_7.Checked = DisplayOperator.SecurityOption(19)
			_chkOtherAccess_8.Checked = DisplayOperator.SecurityOption(20)
			_chkOtherAccess_9.Checked = DisplayOperator.SecurityOption(21)
			_chkOtherAccess_10.Checked = DisplayOperator.SecurityOption(23)
			_chkOtherAccess_11.Checked = DisplayOperator.SecurityOption(24)
			_chkOtherAccess_12.Checked = DisplayOperator.SecurityOption(25)
			_chkOtherAccess_13.Checked = DisplayOperator.SecurityOption(27)
            _chkOtherAccess_14.Checked = DisplayOperator.SecurityOption(26)



			gSignonId = mSessionOperator.id
			If gSignonId = 1 Then
				If MasterOrNot Then
					Dim obj As New DBStation
					Dim nUserType As Integer = obj.userType
				End If
			End If

           
			' A GetUser_Type of "1" means Super User. Any release other than 2 then forces Super
			' User regardless of that value. For example, release 1 with type "0" still shows
			' Super User and sets SELECTED_USER_TYPE to 1.
			If DisplayOperator.GetUser_Type = "1" Then
				TxtBxUserType.Text = "Super User"
				SELECTED_USER_TYPE = 1
			Else
				TxtBxUserType.Text = "Normal User"
				SELECTED_USER_TYPE = 0
			End If
			If nActiveRelease <> 2 Then
				TxtBxUserType.Text = "Super User"
				SELECTED_USER_TYPE = 1
			End If

			TxtName.Text = Trim(UCase(DisplayOperator.Name))


		End If

		' Decides last whether _chkSubAccess_2 can be used, based on the displayed type text. For
		' a Nothing operator, the decision uses whatever text was already there. The box's checked
		' state is left as loaded.
		If TxtBxUserType.Text.ToString = "Normal User" Then
			_chkSubAccess_2.Enabled = False
		Else
			_chkSubAccess_2.Enabled = True
		End If

		If LblSaveChanges.Visible Then
			LblSaveChanges.Visible = False
		End If

		' Leaves the form clean, with btnupdate no longer the default, so the next real edit
		' triggers the dirty handlers again.
		Privilig_changes_made = False


		VB6.SetDefault(btnupdate, False)

ExitHere: 
		mDisplaying_user_privileges = False

		Exit Sub

ErrHandler: 
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.update_privilege_display")
				Resume ExitHere
		End Select
	End Sub
 

  ''' <summary>
  ''' Sets the same type text and SELECTED_USER_TYPE as update_privilege_display, but reads them
  ''' from option 28 instead of GetUser_Type and has no release override.
  ''' </summary>
  Public Sub setUserType(ByRef DisplayOperator As clsOperator)

    If DisplayOperator.SecurityOption(28) Then
      TxtBxUserType.Text = "Super User"
      SELECTED_USER_TYPE = 1
    Else
      TxtBxUserType.Text = "Normal User"
      SELECTED_USER_TYPE = 0
    End If
  End Sub


	''' <summary>
	''' The error label sits at the end of the sub, so any failure of the call simply ends it
	''' without a message.
	''' </summary>
	Private Sub SetListboxScrollbar(ByRef objList As System.Windows.Forms.ListBox)
		Dim lRtn As Integer
		On Error GoTo ErrHandler

		SendMessage(objList.Handle.ToInt32, 404, lRtn, 0)
ErrHandler: 
	End Sub

	''' <summary>
	''' Returns the user_id stored as item data on the selected row. When nothing is selected, it
	''' returns 0, the Integer default.
	''' </summary>
	Private ReadOnly Property SelectedOperatorId() As Integer
		Get

			If lstOperators.SelectedIndex >= 0 Then
				SelectedOperatorId = VB6.GetItemData(lstOperators, lstOperators.SelectedIndex)
			End If

		End Get
    End Property

	''' <summary>
	''' Rebuilds arrPrivileges with indices 0 to 29 from the checkboxes. CShort turns a checked box
	''' into -1 and an unchecked one into 0. ReDim without Preserve drops earlier values, so indices
	''' 0, 7 and 12, which are never written here, keep their default.
	''' </summary>
	Private Sub BuildArrPrivileges()
		ReDim arrPrivileges(29)

		arrPrivileges(1) = CShort(_chkOtherAccess_0.Checked)
		arrPrivileges(18) = CShort(_chkOtherAccess_1.Checked)
		arrPrivileges(16) = CShort(_chkOtherAccess_2.Checked)
		arrPrivileges(17) = CShort(_chkOtherAccess_3.Checked)

		'user 
		arrPrivileges(13) = CShort(chkuser_code_view.Checked)
		arrPrivileges(5) = CShort(chkuser_code_add.Checked)
		arrPrivileges(6) = CShort(chkuser_code_modify.Checked)

        'other 
        arrPrivileges(2) = CShort(_chkOtherAccess_4.Checked)
        arrPrivileges(3) = CShort(_chkOtherAccess_5.Checked)


		arrPrivileges(4) = CShort(chkuser_enabled.Checked)

		'sub access
		arrPrivileges(11) = CShort(_chkSubAccess_3.Checked)
		arrPrivileges(15) = CShort(_chkSubAccess_4.Checked)
		arrPrivileges(22) = CShort(_chkSubAccess_5.Checked)
		arrPrivileges(8) = CShort(_chkSubAccess_0.Checked)
		arrPrivileges(9) = CShort(_chkSubAccess_1.Checked)
		arrPrivileges(10) = CShort(_chkSubAccess_2.Checked)
    
    arrPrivileges(14) = CShort(_chkOtherAccess_6.Checked)
    arrPrivileges(19) = CShort(_chkOtherAccess_7.Checked)
    arrPrivileges(20) = CShort(_chkOtherAccess_8.Checked)


		'Compass Security: other %Access
		arrPrivileges(21) = CShort(_chkOtherAccess_9.Checked)
		arrPrivileges(23) = CShort(_chkOtherAccess_10.Checked)
		arrPrivileges(24) = CShort(_chkOtherAccess_11.Checked)
		arrPrivileges(25) = CShort(_chkOtherAccess_12.Checked)
		arrPrivileges(27) = CShort(_chkOtherAccess_13.Checked)
        arrPrivileges(26) = CShort(_chkOtherAccess_14.Checked)
        ' Option 28 holds the combo's selected index rather than -1 or 0 from a checkbox; for
        ' example, picking the second entry stores 1.
        arrPrivileges(28) = CmbBxUserType.SelectedIndex

    arrPrivileges(29) = CShort(chkuser_code_add_modify_without_view.Checked)
	End Sub

	''' <summary>
	''' Returns the form from add or password mode to normal browsing. It restores the delete
	''' button's text and tooltip and shows the add, update and password buttons and the privilege
	''' groups again; the application panel is shown only for release 2. The add group is hidden.
	''' Unless the cancel came from the password screen, the operator's privileges are redisplayed
	''' and the selection handler is run again.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		btndelete.Text = I18N(8, "&Delete")
		btndelete.Tag = "|" & I18N(9, "Select to delete current operator.") & "|"
		VB6.SetDefault(btndelete, False)
		VB6.SetCancel(btnclose, False)
		btnAdd.Visible = True
		btnupdate.Visible = True
		ToolTip1.SetToolTip(btndelete, I18N("frmOperators.btndelete.Tooltip", "Select to delete the current operator."))
		' If btnupdate is still enabled, edits made before add or password mode are still pending,
		' so the label is shown again.
		If btnupdate.Enabled Then LblSaveChanges.Visible = True
		btnpassword.Visible = True
		VSESubscriber.Visible = True
		VSEOther.Visible = True
		VSEUser.Visible = True
		If nActiveRelease = 2 Then
			VSEPanelApplication.Visible = True
		End If
		vseAdd.Visible = False
		VSeCurrent.Visible = True
		' Runs before the redisplay, so the checkboxes are redrawn from the operator as it stands
		' after CancelEdit.
		mDisplayOperator.CancelEdit()
		If Not bIsInPasswordScreen Then
			update_privilege_display(mDisplayOperator)
		End If

		lstOperators.Focus()
		If Not bIsInPasswordScreen AndAlso lstOperators.SelectedIndex <> -1 Then
			Call lstOperators_SelectedIndexChanged(lstOperators, New System.EventArgs())
		End If
		' Cleared only after both checks above have read it.
		bIsInPasswordScreen = False
		btnCancel.Visible = False
		btnclose.Text = I18N(7, "&Close")
		btnclose.Visible = True
	End Sub

	''' <summary>
	''' Each sub-access checkbox change simply reruns checkSubAccess.
	''' </summary>
	Private Sub _chkSubAccess_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkSubAccess_1.CheckedChanged
		checkSubAccess()
	End Sub

	Private Sub _chkSubAccess_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkSubAccess_2.CheckedChanged
		checkSubAccess()
	End Sub

	''' <summary>
	''' The other-access handlers pass their own box index and CInt of the checked state, which is
	''' -1 when checked and 0 when not.
	''' </summary>
	Private Sub _chkOtherAccess_12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_12.CheckedChanged
		Call checkOtherAccess(12, CInt(_chkOtherAccess_12.Checked))
	End Sub

	Private Sub _chkOtherAccess_14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_14.CheckedChanged
		Call checkOtherAccess(14, CInt(_chkOtherAccess_14.Checked))
	End Sub

	''' <summary>
	''' Unchecking clears the four dependent user-code boxes, and their Enabled state then follows
	''' this box. Both steps come before the guard, so they also run during loading.
	''' update_privilege_display sets this box before the dependent ones, so their loaded values are
	''' not cleared afterwards.
	''' </summary>
	Private Sub chkuser_enabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkuser_enabled.CheckedChanged
		
		'In case of disable the enabled access to the user other sub access must be disabled 
		If Not chkuser_enabled.Checked Then
			If chkuser_code_view.Checked Then
				chkuser_code_view.Checked = False
			End If
			If chkuser_code_modify.Checked Then
				chkuser_code_modify.Checked = False
			End If
			If chkuser_code_add.Checked Then
				chkuser_code_add.Checked = False
			End If
			If chkuser_code_add_modify_without_view.Checked Then
				chkuser_code_add_modify_without_view.Checked = False
			End If
		End If
		
		' CInt(True) is -1, while CheckState is 0 or 1 here. The test is therefore skipped only
		' when the box is unchecked and the dependents are already disabled. For example, checked
		' with the dependents enabled gives -1 <> 1, so Enabled is assigned True again.
		If CInt(chkuser_code_view.Enabled) <> chkuser_enabled.CheckState Then
			chkuser_code_view.Enabled = chkuser_enabled.CheckState
			chkuser_code_modify.Enabled = chkuser_enabled.CheckState
			chkuser_code_add.Enabled = chkuser_enabled.CheckState
			chkuser_code_add_modify_without_view.Enabled = chkuser_enabled.CheckState
		End If

		If mDisplaying_user_privileges Then Exit Sub

		If btnupdate.Visible Then
			If Not LblSaveChanges.Visible Then
				LblSaveChanges.Visible = True
				Privilig_changes_made = True
				btnupdate.Enabled = True
				VB6.SetDefault(btnupdate, True)
			End If
		End If

ErrHandler: 
		Exit Sub

		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "chkuser_enabled_Click")
				Resume ErrHandler
		End Select
	End Sub

	''' <summary>
	''' View and the "without view" box exclude each other. Unchecking view also clears modify and
	''' add, because assigning CheckState.Unchecked (0) to Checked gives False. Checking view
	''' re-enables them. None of these links apply during loading.
	''' </summary>
	Private Sub chkuser_code_view_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkuser_code_view.CheckedChanged
		If mDisplaying_user_privileges Then Exit Sub

		If chkuser_code_view.Checked Then
			If chkuser_code_add_modify_without_view.Checked Then chkuser_code_add_modify_without_view.Checked = False
		End If

		If btnupdate.Visible Then
			If Not LblSaveChanges.Visible Then
				LblSaveChanges.Visible = True
				Privilig_changes_made = True
				btnupdate.Enabled = True
				VB6.SetDefault(btnupdate, True)
			End If
		End If

		If chkuser_code_view.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			' Clearing these fires their own handlers, which do not re-check view because they act
			' only when checked.
			chkuser_code_modify.Checked = System.Windows.Forms.CheckState.Unchecked
			chkuser_code_add.Checked = System.Windows.Forms.CheckState.Unchecked
		Else
			chkuser_code_modify.Enabled = True
			chkuser_code_add.Enabled = True
		End If

	End Sub
	''' <summary>
	''' Modify requires view. Checking it clears the "without view" box and checks view, whose
	''' handler then runs its own rules.
	''' </summary>
	Private Sub chkuser_code_modify_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkuser_code_modify.CheckedChanged

		If mDisplaying_user_privileges Then Exit Sub

		If chkuser_code_modify.Checked Then
			If chkuser_code_add_modify_without_view.Checked Then chkuser_code_add_modify_without_view.Checked = False
			If Not chkuser_code_view.Checked Then
				chkuser_code_view.Checked = True
			End If
		End If

		If btnupdate.Visible Then
			If Not LblSaveChanges.Visible Then
				LblSaveChanges.Visible = True
				Privilig_changes_made = True
				btnupdate.Enabled = True
				VB6.SetDefault(btnupdate, True)
			End If
		End If

	End Sub
	''' <summary>
	''' Add follows the same rules as modify: checking it clears "without view" and forces view on.
	''' </summary>
	Private Sub chkuser_code_add_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkuser_code_add.CheckedChanged
		If mDisplaying_user_privileges Then Exit Sub
		If chkuser_code_add.Checked Then
			If chkuser_code_add_modify_without_view.Checked Then
				chkuser_code_add_modify_without_view.Checked = False
			End If

			If Not chkuser_code_view.Checked Then
				chkuser_code_view.Checked = True
			End If
		End If
		If btnupdate.Visible Then
			If Not LblSaveChanges.Visible Then
				LblSaveChanges.Visible = True
				Privilig_changes_made = True
				btnupdate.Enabled = True
				VB6.SetDefault(btnupdate, True)
			End If
		End If

	End Sub

	Private Sub _chkSubAccess_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkSubAccess_0.CheckedChanged
		checkSubAccess()
	End Sub

	Private Sub _chkSubAccess_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkSubAccess_3.CheckedChanged
		checkSubAccess()
	End Sub

	Private Sub _chkSubAccess_5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkSubAccess_5.CheckedChanged
		checkSubAccess()
	End Sub

	Private Sub _chkSubAccess_4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkSubAccess_4.CheckedChanged
		checkSubAccess()
	End Sub

	Private Sub _chkOtherAccess_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_0.CheckedChanged
		Call checkOtherAccess(0, CInt(_chkOtherAccess_0.Checked))
	End Sub

	Private Sub _chkOtherAccess_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_1.CheckedChanged
		Call checkOtherAccess(1, CInt(_chkOtherAccess_1.Checked))
	End Sub

	Private Sub _chkOtherAccess_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_2.CheckedChanged
		Call checkOtherAccess(2, CInt(_chkOtherAccess_2.Checked))
	End Sub

	Private Sub _chkOtherAccess_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_3.CheckedChanged
		Call checkOtherAccess(3, CInt(_chkOtherAccess_3.Checked))
	End Sub

	Private Sub _chkOtherAccess_4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_4.CheckedChanged
		Call checkOtherAccess(4, CInt(_chkOtherAccess_4.Checked))
	End Sub

	Private Sub _chkOtherAccess_5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_5.CheckedChanged
		Call checkOtherAccess(5, CInt(_chkOtherAccess_5.Checked))
	End Sub

	Private Sub _chkOtherAccess_6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_6.CheckedChanged
		Call checkOtherAccess(6, CInt(_chkOtherAccess_6.Checked))
	End Sub

	Private Sub _chkOtherAccess_7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_7.CheckedChanged
		Call checkOtherAccess(7, CInt(_chkOtherAccess_7.Checked))
	End Sub

	Private Sub _chkOtherAccess_8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_8.CheckedChanged
		Call checkOtherAccess(8, CInt(_chkOtherAccess_8.Checked))
	End Sub

	Private Sub _chkOtherAccess_9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_9.CheckedChanged
		Call checkOtherAccess(9, CInt(_chkOtherAccess_9.Checked))
	End Sub

	Private Sub _chkOtherAccess_10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_10.CheckedChanged
		Call checkOtherAccess(10, CInt(_chkOtherAccess_10.Checked))
	End Sub

	Private Sub _chkOtherAccess_11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_11.CheckedChanged
		Call checkOtherAccess(11, CInt(_chkOtherAccess_11.Checked))
	End Sub

	Private Sub _chkOtherAccess_13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkOtherAccess_13.CheckedChanged
		Call checkOtherAccess(13, CInt(_chkOtherAccess_13.Checked))
	End Sub

	''' <summary>
	''' Release 1 only renames _chkOtherAccess_2. Release 2 shows three extra boxes and the
	''' user-type controls and renames the password button. Every release other than 2 shrinks the
	''' layout to fixed sizes and positions. _chkOtherAccess_5 is always enabled.
	''' </summary>
	Private Sub UpdateCysavexOperatorFeatures()
		If nActiveRelease = 1 Then
			_chkOtherAccess_2.Text = I18N(110, "Restore / Purge Customer")
		ElseIf nActiveRelease = 2 Then
			_chkOtherAccess_11.Visible = True
			_chkOtherAccess_12.Visible = True
			_chkOtherAccess_13.Visible = True
			btnpassword.Text = I18N(109, "Change &Password / User Type")
			CmbBxUserType.Visible = True
			lbUsrType.Visible = True
			TxtBxUserType.Visible = True
			lbUserType.Visible = True
		End If

		Dim strCompanies As String
		If nActiveRelease <> 2 Then
			PanelControls.Location = New System.Drawing.Point(12, 425)
			VSEOther.Height = 240
			Me.Height = 540
			vseAdd.Height = 150
			CmdExport.Location = New System.Drawing.Point(82, 155)
			CmdImport.Location = New System.Drawing.Point(199, 155)
			VSeCurrent.Height = 200
		End If

		_chkOtherAccess_5.Enabled = True
		strCompanies = UTILITY.get_active_companies()
		' Wrapping both the list and the code in commas matches whole entries only. For example,
		' "1,106,20" becomes ",1,106,20," and contains ",106,", while a list holding 1061 would
		' not match.
		If InStr("," & strCompanies & ",", ",106,") <> 0 Then
			_chkSubAccess_5.Visible = False
			_chkSubAccess_2.Location = _chkSubAccess_5.Location
		End If
	End Sub

	''' <summary>
	''' Index 1 allows _chkSubAccess_2. Any other index disables and unchecks it, so a stored option
	''' 28 of 0 never comes with that box checked.
	''' </summary>
	Private Sub CmbBxUserType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmbBxUserType.SelectedIndexChanged
		If CmbBxUserType.SelectedIndex = 1 Then
			_chkSubAccess_2.Enabled = True
		Else
			_chkSubAccess_2.Enabled = False
			_chkSubAccess_2.Checked = False
		End If
    End Sub

  ''' <summary>
  ''' Walks the control tree. Any control that has children is recursed into and gets no help
  ''' settings itself. Each leaf is looked up by Name as a Control child of parentFormNode. If
  ''' found, its HelpTopicID attribute becomes the help keyword, opened as a topic id. Controls with
  ''' no matching node or no attribute are skipped.
  ''' </summary>
  Private Sub ApplyHelpID(ByVal parentFormNode As XmlNode, ByVal ctrl As System.Windows.Forms.Control)
    Dim strHelpTopicID As String
    Dim ctrlHelpTopic As XmlNode

    Dim i As Integer
    For i = 0 To ctrl.Controls.Count - 1
      If ctrl.Controls(i).Controls.Count > 0 Then
        ' Self recurrsion.
        ApplyHelpID(parentFormNode, ctrl.Controls(i))
      Else
        ctrlHelpTopic = parentFormNode.SelectSingleNode("Control[@Name='" & ctrl.Controls(i).Name & "']")
        If ctrlHelpTopic Is Nothing Then
          Continue For
        End If
        strHelpTopicID = If(ctrlHelpTopic.Attributes("HelpTopicID") Is Nothing, Nothing, ctrlHelpTopic.Attributes("HelpTopicID").Value)
        If strHelpTopicID Is Nothing Then
          Continue For
        End If
        HelpProvider1.SetHelpKeyword(ctrl.Controls(i), strHelpTopicID)
        HelpProvider1.SetHelpNavigator(ctrl.Controls(i), System.Windows.Forms.HelpNavigator.TopicId)
      End If
    Next
  End Sub

	''' <summary>
	''' Checking this box clears add, modify and view. Each cleared box fires its own handler, and
	''' the first of them already marks the form dirty. This handler's own dirty check then finds
	''' the label shown and does nothing more.
	''' </summary>
	Private Sub chkuser_code_add_modify_without_view_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkuser_code_add_modify_without_view.CheckedChanged
		If mDisplaying_user_privileges Then Exit Sub
		If chkuser_code_add_modify_without_view.Checked Then
			chkuser_code_add.Checked = False
			chkuser_code_modify.Checked = False
			chkuser_code_view.Checked = False
		End If
		If btnupdate.Visible Then
			If Not LblSaveChanges.Visible Then
				LblSaveChanges.Visible = True
				Privilig_changes_made = True
				btnupdate.Enabled = True
				VB6.SetDefault(btnupdate, True)
			End If
		End If
	End Sub
End Class
