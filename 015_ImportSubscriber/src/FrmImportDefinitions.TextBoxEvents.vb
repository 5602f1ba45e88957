' Handles keyboard and focus behaviour for the import-definition text boxes, and keeps the
' available and selected field list boxes in line with the receiver group setting. Enter handlers
' select the text, and KeyPress handlers filter keys by writing the resulting code back to
' eventArgs.KeyChar and marking it Handled when that code is zero. Edits mark the record dirty
' through Set_Dirty_flag_OneSide and Set_Dirty_flag_ManySide, unless Ignore_changes is set.
' Setup_Scenarios loads import sources into the shared gIS array and gISCount. SetInitialValues
' and CreateImportRecordSet index into gIS, so Setup_Scenarios must run before them.
Partial Friend Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form
	
	'message box is displaye
	
	Private Sub TxtAsciiValue_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtAsciiValue.Enter
		On Error GoTo ErrHandler
		
		' Starting at 0 with a length of MaxLength selects the whole text, so the next key typed
		' replaces it.
		TxtAsciiValue.SelectionStart = 0
		TxtAsciiValue.SelectionLength = TxtAsciiValue.maxlength
ExitPoint:
		Exit Sub
ErrHandler: 
		Select Case Err.Number
			Case Else
				' Case Else catches every error, so the handler always shows the error number and
				' message and then leaves through ExitPoint.
				MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "TxtAsciiValue_GotFocus")
				Resume ExitPoint
		End Select
		Resume
	End Sub
	
	Private Sub TxtAsciiValue_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtAsciiValue.KeyPress
		' The box accepts a decimal value from 0 to 255. Backspace passes through, Enter is
		' swallowed, and all other keys are handled in the final Select.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim lngCursorLoc, lngSelectionLen As Short
		Dim tmpString As String
		
		On Error GoTo ErrHandler
		If (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Then
			'numbers are always processed the same way
			If TxtAsciiValue.Text = "0" Then
				' While the text is exactly "0", every digit is refused, even if that text is
				' selected.
				KeyAscii = 0
				Beep()
			Else
				'KeyAscii now represents a Chr equivalent of
				'the number pressed.  Let's just make sure that
				'the value placed into the text box with all
				'current text accounted for...
				lngCursorLoc = TxtAsciiValue.SelectionStart
				lngSelectionLen = TxtAsciiValue.SelectionLength
				' The text the box would hold after the key is built first and checked before the
				' key is allowed. For example, text "25" with the cursor at 1 and the key "6"
				' gives "2" & "6" & "5" = "265".
				If lngSelectionLen = 0 Then
					tmpString = Microsoft.VisualBasic.Left(TxtAsciiValue.Text, lngCursorLoc) & Chr(KeyAscii) & Mid(TxtAsciiValue.Text, lngCursorLoc + 1)
				Else
					'the user has selected some of the
					'existing text- account for this
					tmpString = Microsoft.VisualBasic.Left(TxtAsciiValue.Text, lngCursorLoc) & Chr(KeyAscii) & Microsoft.VisualBasic.Right(TxtAsciiValue.Text, Len(TxtAsciiValue.Text) - lngCursorLoc - lngSelectionLen)
				End If
				'make sure the new value isn't over 255
				If CDbl(Val(tmpString)) > 255 Then
					' Val("265") is over 255, so the key is dropped with a beep; "193" would be
					' accepted.
					KeyAscii = 0
					Beep()
				End If
			End If
			
		ElseIf KeyAscii = 8 Then
			' 8- backspace
		ElseIf KeyAscii = 13 Then
			''- Fixed the KeyPress handler incorrectly processing the Enter key causing the OK button to not click unless it actually has fucus in the string box
			KeyAscii = 0
			'make sure we don't forget about all the codes less
			'than Asc something (for example, 8 = backspace)
		Else
			' Tab, space and comma are refused with a beep.
			Select Case KeyAscii
				Case 9, 32, 44 '44 = comma 32= space tab key (change tab key to 05 single key) says (KeyAscii = 9 "tab)
					Beep()
					KeyAscii = 0
				' Any other key replaces the whole text with its character code in decimal, and
				' the key itself is discarded. For example, pressing "A" sets the text to "65".
				Case Else
					'change text based on the key that was pressed and where the
					'cursor resided or where selections were made
					TxtAsciiValue.Text = CStr(KeyAscii)
					KeyAscii = 0
			End Select
		End If
ExitPoint:
		' ExitPoint jumps to EventExitSub, so the possibly zeroed key is written back on both the
		' normal path and the error path.
		GoTo EventExitSub
ErrHandler:
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "TxtAsciiValue_KeyPress")
				Resume ExitPoint
		End Select
		Resume
EventExitSub:
		' Writing Chr(0) and setting Handled keeps the TextBox from inserting the refused
		' character.
		eventArgs.KeyChar = Chr(KeyAscii)
		If (KeyAscii = 0) Then eventArgs.Handled = True
	End Sub
	
	
	Private Sub TxtDefaultExtension_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtDefaultExtension.TextChanged
		On Error GoTo ErrHandler
		
		' Ignore_changes is raised while code sets text itself, as in
		' TxtReceiverGroup_TextChanged, so those changes do not mark the record dirty.
		If Ignore_changes Then Exit Sub
		
		Set_Dirty_flag_OneSide()
		
ExitPoint:
		Exit Sub
ErrHandler: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "TxtDefaultExtension_Change")
				Resume ExitPoint
		End Select
		Resume
	End Sub
	
	
	Private Sub TxtDefaultExtension_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtDefaultExtension.Enter
		On Error GoTo ErrHandler
		
		TxtDefaultExtension.SelectionStart = 0
		TxtDefaultExtension.SelectionLength = TxtDefaultExtension.maxlength
ExitPoint:
		Exit Sub
ErrHandler: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "TxtDefaultExtension_GotFocus")
				Resume ExitPoint
		End Select
		Resume
	End Sub
	
	
	Private Sub TxtDefaultExtension_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtDefaultExtension.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Code 39 is the apostrophe; it is refused with a beep and every other key passes through.
		If KeyAscii = 39 Then
			Beep()
			KeyAscii = 0
		End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If (KeyAscii = 0) Then eventArgs.Handled = True
	End Sub
	
	Private Sub txtFieldLength_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFieldLength.Enter
		txtFieldLength.SelectionStart = 0
		' Only the first two characters are selected, which covers the whole entry only when it is
		' one or two digits long.
		txtFieldLength.SelectionLength = 2
	End Sub
	
	Private Sub txtFieldLength_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFieldLength.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Only digits and backspace get through; every other key is discarded without a beep.
		If (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or (KeyAscii = 8) Then
		Else
			KeyAscii = 0
		End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If (KeyAscii = 0) Then eventArgs.Handled = True
	End Sub
	
	Private Sub txtFieldLength_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFieldLength.Leave
		' Only the exact text "0" after trimming is replaced with DEFAULT_FIELD_LENGTH; other
		' values pass unchanged.
		If Trim(txtFieldLength.Text) = "0" Then
			MsgBox(I18N(131, "Field length can not be Zero ! ") & vbCrLf & I18N(132, "Please enter a valid length !") & vbCrLf & I18N(133, "( Default length will be restored)"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			txtFieldLength.Text = CStr(DEFAULT_FIELD_LENGTH) 'this is the first field length
		End If
	End Sub
	
	Private Sub TxtReceiverGroup_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtReceiverGroup.TextChanged
		Dim lngFoundItem As Boolean
		
		Dim iCtr As Short
		Dim s3 As String
		Dim iList As Integer
		Dim vsc As Short
		
		On Error GoTo ErrHandler
		If Ignore_changes Then Exit Sub
		' Without a known receiver group field ID there is nothing to move between the lists.
		If Receiver_group_field_ID = Nothing Then Exit Sub
		' vsc is -1 when there is text and 0 when there is none; at the end it becomes
		' ChkAllowOverride.Enabled, where -1 converts to True.
		If Len(TxtReceiverGroup.Text) > 0 Then
			vsc = -1
		Else
			vsc = 0
		End If
		
		If vsc Then
			'if there's a value in the receiver_group_field, then
			'we have to make sure then modify the Fields Displayed 'n Imported
			'list box
			
			If Len(TxtReceiverGroup.Text) >= 1 Then
				
				'see if our receiver_group_field field is a selected field
				'if so, let the user know they can't do that and return
				lngFoundItem = 0
				
				' A match leaves iCtr at the found index after Exit For, and the RemoveAt below
				' uses that index.
				For iCtr = 0 To LstSelectedFields.Items.Count - 1
					If Compatibility.VB6.GetItemData(LstSelectedFields, iCtr) = Receiver_group_field_ID Then
						lngFoundItem = True
						Exit For
					End If
				Next
				
				If lngFoundItem Then
					'ask if they want to remove the correct field...
					Ignore_GotFocus = True
					' Ignore_GotFocus is raised before the message box so that
					' TxtReceiverGroup_Enter does not reselect the text when focus returns.
					If MsgBox(I18N(134, "Receiver group is currently a selected field.") & vbCr & I18N(135, "Remove it?"), MsgBoxStyle.Question Or MsgBoxStyle.OKCancel, DOWNLOAD_CAPTION) = MsgBoxResult.Ok Then
						LstSelectedFields.Items.RemoveAt(iCtr)
						Set_Dirty_flag_OneSide()
						Set_Dirty_flag_ManySide()
					Else
						' On Cancel the text is cleared with Ignore_changes set, so the
						' TextChanged raised by this assignment exits at once. vsc = 0 then
						' disables the override check box at the end.
						Ignore_changes = True
						TxtReceiverGroup.Text = ""
						vsc = 0
						Ignore_changes = False
					End If
					' DoEvents lets pending focus events run while Ignore_GotFocus is still set;
					' only then is the flag cleared.
					System.Windows.Forms.Application.DoEvents()
					Ignore_GotFocus = 0
				Else
					
					'if it didn't come in as a selected field, then it has to get
					'removed from the available field list
					For iCtr = 0 To LstImportFields.Items.Count - 1
						' When the field is not selected, it is taken out of the available list
						' instead, so it is in neither list while it is the receiver group.
						If Compatibility.VB6.GetItemData(LstImportFields, iCtr) = Receiver_group_field_ID Then
							LstImportFields.Items.RemoveAt(iCtr)
							Exit For
						End If
					Next
					'changed records so set the dirty flag...
					Set_Dirty_flag_OneSide()
					Set_Dirty_flag_ManySide()
				End If
			Else
				'changed records so set the dirty flag...
				Set_Dirty_flag_OneSide()
				Set_Dirty_flag_ManySide()
			End If
		Else
			'if there's no value in the receiver_group_field, then
			'we have to make sure and modify the Fields Displayed 'n Imported
			'list box and put the receiver_group_field field back into the
			'available list box
			
			ChkAllowOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
			' The field is only restored if Find_field_description returns a description.
			' lngFoundItem starts False here, so the field is added once and never duplicated.
			s3 = Find_field_description(Receiver_group_field_ID)
			If Len(s3) > 0 Then  'make sure the receiver_group_field field is defined
				'check if field alread in list
				For iCtr = 0 To LstImportFields.Items.Count - 1
					If Compatibility.VB6.GetItemData(LstImportFields, iCtr) = Receiver_group_field_ID Then
						lngFoundItem = True
						Exit For
					End If
				Next
				If Not lngFoundItem Then
					' Items.Add returns the new index, which SetItemData uses to tag the item with
					' the field ID.
					iList = LstImportFields.Items.Add(Find_field_description(Receiver_group_field_ID))
					Compatibility.VB6.SetItemData(LstImportFields, iList, Receiver_group_field_ID)
					'changed records so set the dirty flag...
					Set_Dirty_flag_OneSide()
					Set_Dirty_flag_ManySide()
				End If
			End If
		End If
		ChkAllowOverride.Enabled = vsc
		
ExitPoint:
		' The current text is saved to m_strRecvrGroup on both the normal exit and the error exit,
		' but not on the early exits above.
		m_strRecvrGroup = TxtReceiverGroup.Text
		Exit Sub
ErrHandler:
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "TxtReceiverGroup_Change")
				Resume ExitPoint
		End Select
		Resume
	End Sub
	
	
	Private Sub TxtReceiverGroup_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtReceiverGroup.Enter
		On Error GoTo ErrHandler
		' Ignore_GotFocus is set around the message box in TxtReceiverGroup_TextChanged, which
		' skips the select-all.
		If Ignore_GotFocus Then Exit Sub
		TxtReceiverGroup.SelectionStart = 0
		TxtReceiverGroup.SelectionLength = TxtReceiverGroup.maxlength
ExitPoint:
		Exit Sub
ErrHandler:
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "TxtReceiverGroup_GotFocus")
				Resume ExitPoint
		End Select
		Resume
	End Sub
	
	
	Private Sub TxtReceiverGroup_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtReceiverGroup.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Code 39 (apostrophe) is refused here as in TxtDefaultExtension.
		If KeyAscii = 39 Then
			Beep()
			KeyAscii = 0
		End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If (KeyAscii = 0) Then eventArgs.Handled = True
	End Sub
	
	Private Sub Update_field_button_status()
		On Error GoTo ErrHandler
		
		' The insert buttons depend on the available list; the remove and import buttons need at
		' least one selected field, and Button1 and Button2 need two or more.
		If LstImportFields.Items.Count > 0 Then
			'activate all insert modifiers
			_btnInsert_1.Enabled = True
			_btnInsert_0.Enabled = True
			_btnInsert_2.Enabled = True
		Else
			_btnInsert_1.Enabled = False
			_btnInsert_0.Enabled = False
			_btnInsert_2.Enabled = False
			' With nothing left to insert, BtnRemove becomes the default button.
			Compatibility.VB6.SetDefault(BtnRemove, True)
		End If
		
		If LstSelectedFields.Items.Count > 0 Then
			'activate all remove buttons
			BtnRemove.Enabled = True
			BtnRemoveAll.Enabled = True
			BtnImport.Enabled = True
			If LstSelectedFields.Items.Count > 1 Then
				'activate all move buttons
				Button1.Enabled = True
				Button2.Enabled = True
			Else
				Button1.Enabled = False
				Button2.Enabled = False
			End If
		Else
			BtnRemove.Enabled = False
			BtnRemoveAll.Enabled = False
			' With nothing selected, _btnInsert_1 becomes the default. If both lists are empty,
			' this call runs after the one above, so _btnInsert_1 ends as the default.
			Compatibility.VB6.SetDefault(_btnInsert_1, True)
			BtnImport.Enabled = False
			Button1.Enabled = False
			Button2.Enabled = False
		End If
		
ExitPoint:
		Exit Sub
ErrHandler:
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "Update_field_button_status")
				Resume ExitPoint
		End Select
		Resume
	End Sub
	
	Private Sub VSIndexTab1_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
		' Sends a Tab keystroke on mouse-up, which moves focus to the next control.
		System.Windows.Forms.SendKeys.Send("{Tab}")
	End Sub
	
	Public Sub Setup_Scenarios()
		
		Dim iscRS As ADODB.Recordset
		
		On Error GoTo ErrorHandler
		
		' The shared count and array are reset first, so a failed or empty load leaves gIS erased
		' and gISCount at 0.
		gISCount = 0
		
		Erase gIS
		
		' GetAllImportSources fills iscRS by reference; Nothing means there is nothing to load.
		GetAllImportSources(iscRS)
		
		If iscRS Is Nothing Then Exit Sub
		' With no records the method jumps to ExitPoint, where the recordset is closed if it is
		' still open.
		If iscRS.RecordCount <= 0 Then GoTo ExitPoint
		
		iscRS.MoveFirst()
		
		Do While Not iscRS.EOF
			
			' The array grows in blocks of 64. At count 0 it is sized to gIS(0 To 63), and at
			' count 64 to gIS(0 To 127).
			If (gISCount And &H3F) = 0 Then ReDim Preserve gIS(gISCount + &H3F)
			gIS(gISCount).Import_Source_ID = iscRS.Fields("Import_Source_ID").Value
			' Concatenating with "" turns a DBNull text field into an empty string.
			gIS(gISCount).Description = "" & iscRS.Fields("Description").Value
			gIS(gISCount).Default_file_extension = "" & iscRS.Fields("Default_file_extension").Value
			' Numeric fields are assigned only when they are not null; otherwise they keep the
			' structure's default.
			If Not IsDBNull(iscRS.Fields("File_type").Value) Then gIS(gISCount).File_type = iscRS.Fields("File_type").Value
			gIS(gISCount).Delimiters = "" & iscRS.Fields("Delimiters").Value
			If Not IsDBNull(iscRS.Fields("CR_between_records").Value) Then gIS(gISCount).CR_between_records = iscRS.Fields("CR_between_records").Value
			gIS(gISCount).Default_receiver_group = "" & iscRS.Fields("Default_receiver_group").Value
			If Not IsDBNull(iscRS.Fields("Allow_Override_receiver_group").Value) Then gIS(gISCount).Allow_Override_receiver_group = iscRS.Fields("Allow_Override_receiver_group").Value
			gISCount = gISCount + 1
			iscRS.MoveNext()
		Loop 
		
		iscRS.Close()
		
		iscRS = Nothing 'clean up
		
		' Trims the spare slots, so UBound(gIS) equals gISCount - 1.
		If gISCount <> 0 Then ReDim Preserve gIS(gISCount - 1)
		
ExitPoint:
		' After an error the recordset may still be open, so it is closed here if its state shows
		' adStateOpen.
		If Not iscRS Is Nothing Then
			If (iscRS.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then iscRS.Close()
		End If
		Exit Sub
		
ErrorHandler: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "Setup_Scenarios")
				Resume ExitPoint
		End Select
		Resume
		
	End Sub
	
	Private Sub SetInitialValues()
		
		Dim i As Short
		Dim flagCriteriaMet As Boolean
		Dim ft As String ' file type
		Dim ld As Short
		Dim cs As String
		
		On Error GoTo ErrorHandler
		
		With lstImpSources
			' flagCriteriaMet is always True, so every gIS entry is added in array order with its
			' Import_Source_ID as item data. CreateImportRecordSet depends on that order.
			For i = 0 To UBound(gIS)
				flagCriteriaMet = True
				If flagCriteriaMet Then
					.Items.Add(New Compatibility.VB6.ListBoxItem(gIS(i).Description, gIS(i).Import_Source_ID))
				End If
			Next 
			
			If .Items.Count Then
				' The first item's text is matched against gIS descriptions to find its file type;
				' if descriptions repeat, the last match wins.
				cs = Compatibility.VB6.GetItemString(lstImpSources, 0)
				
				For ld = LBound(gIS) To UBound(gIS)
					If gIS(ld).Description = cs Then ft = gIS(ld).File_type
				Next 
				
				' File type 101 hides both frames, 1 shows the fixed-length frame, and any other
				' value, including no match, shows the delimiter frame.
				If ft = CStr(101) Then
					_optFormat_2.Checked = True
					FraFieldDelimiter.Visible = False
					fraFixedLength.Visible = False
				ElseIf ft = CStr(1) Then 
					_optFormat_1.Checked = True
					FraFieldDelimiter.Visible = False
					fraFixedLength.Visible = True
				Else
					_optFormat_0.Checked = True
					FraFieldDelimiter.Visible = True
					fraFixedLength.Visible = False
				End If
				lstImpSources.SelectedIndex = 0
			End If
		End With
		
ExitPoint:
		Exit Sub
ErrorHandler: 
		' Error 9 (subscript out of range), which UBound can raise when gIS holds no entries,
		' leaves through ExitPoint without a message.
		If Err.Number = 9 Then Resume ExitPoint
	End Sub
	
	Private Sub CreateImportRecordSet(ByRef ImportRs As ADODB.Recordset)
		Dim cp As Short
		
		
		On Error GoTo ErrorHandler
		
		' Builds a client-side, in-memory recordset with the import source columns and fills one
		' row with the selected gIS entry.
		ImportRs = New ADODB.Recordset
		ImportRs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
		ImportRs.Fields.Append("Import_source_ID", ADODB.DataTypeEnum.adInteger, DEFAULT_FIELD_LENGTH, ADODB.FieldAttributeEnum.adFldUnspecified) 
		ImportRs.Fields.Append("Description", ADODB.DataTypeEnum.adVarChar, 50, ADODB.FieldAttributeEnum.adFldUnspecified) 
		ImportRs.Fields.Append("Default_file_extension", ADODB.DataTypeEnum.adChar, 3, ADODB.FieldAttributeEnum.adFldUnspecified) 
		ImportRs.Fields.Append("File_type", ADODB.DataTypeEnum.adInteger, 8, ADODB.FieldAttributeEnum.adFldUnspecified) 
		ImportRs.Fields.Append("Delimiters", ADODB.DataTypeEnum.adVarChar, 5, ADODB.FieldAttributeEnum.adFldUnspecified) 
		ImportRs.Fields.Append("CR_between_records", ADODB.DataTypeEnum.adInteger, 1, ADODB.FieldAttributeEnum.adFldUnspecified) 
		ImportRs.Fields.Append("Default_receiver_group", ADODB.DataTypeEnum.adVarChar, 6, ADODB.FieldAttributeEnum.adFldUnspecified) 
		ImportRs.Fields.Append("Allow_Override_receiver_group", ADODB.DataTypeEnum.adInteger, 5, ADODB.FieldAttributeEnum.adFldUnspecified) 
		' Opening with no source creates an empty recordset that accepts AddNew.
		ImportRs.Open(System.Reflection.Missing.Value)
		' SelectedIndex is used directly as the gIS index, which matches only while lstImpSources
		' lists gIS in the same order. With no selection the index is -1, and the resulting error
		' is reported by the handler.
		cp = lstImpSources.SelectedIndex
		ImportRs.AddNew(System.Reflection.Missing.Value, System.Reflection.Missing.Value)
		ImportRs.Fields("Import_source_ID").Value = gIS(cp).Import_Source_ID
		ImportRs.Fields("Description").Value = gIS(cp).Description
		ImportRs.Fields("Default_file_extension").Value = gIS(cp).Default_file_extension
		ImportRs.Fields("File_type").Value = gIS(cp).File_type
		ImportRs.Fields("Delimiters").Value = gIS(cp).Delimiters
		ImportRs.Fields("CR_between_records").Value = gIS(cp).CR_between_records
		ImportRs.Fields("Default_receiver_group").Value = gIS(cp).Default_receiver_group
		ImportRs.Fields("Allow_Override_receiver_group").Value = gIS(cp).Allow_Override_receiver_group
		ImportRs.Update(System.Reflection.Missing.Value, System.Reflection.Missing.Value)
		
ExitPoint:
		Exit Sub
		
ErrorHandler: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "CreateImportRecordSet")
				Resume ExitPoint
		End Select
		Resume
	End Sub
	
End Class
