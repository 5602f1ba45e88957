' Runs two parallel CSID editors on the station form through one click handler; each editor is a
' slot list box, an entry text box and three buttons. Buttons 0 to 2 work on lstCSID and txtCSIDn,
' and buttons 3 to 5 work on lstCorpCSID and txtCorpCSIDn. The middle button's caption (Edit or
' Ok) and the last button's caption (Delete or Cancel) decide what a click means. The form-level
' mCSIDnMode records whether a pending entry is an add (1), an edit (2) or nothing (0). After the
' action, a shared layout step hides Add and shows Ok and Cancel, or puts Add, Edit and Delete
' back.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmStation
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Buttons 3, 4 and 5 act on lstCorpCSID as Add, Edit/Ok and Delete/Cancel, mirroring buttons 0
	''' to 2 on lstCSID.
	''' </summary>
	Public WithEvents _cmdAddCSID_5 As System.Windows.Forms.Button
	Public WithEvents _cmdAddCSID_4 As System.Windows.Forms.Button
	Public WithEvents txtCorpCSIDn As System.Windows.Forms.TextBox
	Public WithEvents _cmdAddCSID_3 As System.Windows.Forms.Button
	''' <summary>
	''' Slots holding sNA count as empty; Add fills one and Delete produces one.
	''' </summary>
	Public WithEvents lstCorpCSID As System.Windows.Forms.ListBox
	
	''' <summary>
	''' Every button of both editors lands here, so the action depends on both the button index and
	''' its current caption.
	''' </summary>
	Private Sub cmdAddCSID_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdAddCSID_0.Click, _cmdAddCSID_2.Click, _cmdAddCSID_1.Click, _cmdAddCSID_5.Click, _cmdAddCSID_4.Click, _cmdAddCSID_3.Click
		Dim btn As New System.Windows.Forms.Button
		btn = eventSender
		
		Dim I, j, k As Short
		Dim strCurCSID As String
		' The index is the last character of the button name, so each name must end in a single
		' digit from 0 to 5; _cmdAddCSID_4 gives 4.
		Dim index As Short = CInt(btn.Name.Substring(btn.Name.Length - 1).ToString())
		On Error GoTo ErrHandler
		Dim strOK, strCan, strAdd, strEdit, strDel As String
		'Need to initialize before resume
		strOK = I18N(65, "Ok") 'VSE03377
		strCan = I18N(66, "Cancel")
		strAdd = I18N(67, "Add")
		strEdit = I18N(68, "Edit")
		strDel = I18N(69, "Delete")
		
		' AutoSize stays off while buttons are moved and resized, and is switched back on at the
		' end of the handler.
		vseCSID.AutoSize = False
		
		Select Case index
			Case 0
				
				' Add goes ahead only when some slot still holds sNA; with no free slot,
				' mCSIDnMode is not set to 1 here and the check below leaves before any layout
				' change.
				For I = 0 To lstCSID.Items.Count - 1
					If GetItemString(lstCSID, I) = sNA Then
						EnableCSIDn(- 1)
						txtCSIDn.Text = ""
						txtCSIDn.Focus()
						mCSIDnMode = 1
						Exit For
					End If
				Next I
				
				If mCSIDnMode <> 1 Then Exit Sub
				EnableStationCntls(False)
				' After EnableStationCntls(False), only the Cancel/Delete button is enabled again,
				' so the pending add can still be abandoned.
				_cmdAddCSID_2.Enabled = True
				VseCorpCSID.AutoSize = False
			Case 1 'For Telephone Numbers
				' The Edit caption starts an edit; any other caption on this button is Ok, which
				' commits the pending entry.
				If _cmdAddCSID_1.Text = strEdit Then
					If lstCSID.SelectedIndex < 0 Then
						vseCSID.AutoSize = True
						Exit Sub
					End If
					'Disable all the other controls
					EnableStationCntls(False)

					EnableCSIDn(- 1)
					strCurCSID = txtCSIDn.Text
					
					' The current value is kept only if every character is 0-9 or uppercase A-F
					' (ASCII 48-57 and 65-70). For example, "1A2B3C4D" stays, while "1a2b" clears
					' the box.
					For I = 1 To Len(strCurCSID)
						Select Case Asc(Mid(strCurCSID, I, 1))
							Case 48 To 57
							Case 65 To 70
							Case Else
								strCurCSID = ""
								txtCSIDn.Text = ""
								Exit For
						End Select
					Next I
					' All text is selected so that typing replaces the old value.
					txtCSIDn.SelectionStart = 0
					txtCSIDn.SelectionLength = Len(txtCSIDn.Text)
					txtCSIDn.Focus()
					mCSIDnMode = 2
				Else
					'Change the Add button to Edit when it is Ok
					If Len(Trim(txtCSIDn.Text)) <> 8 Then
						strResInfo = I18N(70, "Alternative CSID must be of Eight digits !") 'VSE03615
						MsgBox(strResInfo, MsgBoxStyle.Critical, MY_CAPTION)
						If txtCSIDn.Enabled = True Then txtCSIDn.Focus()
						Exit Sub
					End If
					If (mCSIDnMode = 1) Or (mCSIDnMode = 2) Then
						'New item
                        If IsDuplicate(txtCSIDn.Text, lstCSID.SelectedIndex) Then

                            Sprintf(strResInfo, I18N(71, "This CSID %s is already present.Please re-enter a new CSID value."), txtCSIDn.Text)

							' A duplicate stops the commit with mCSIDnMode unchanged and focus
							' back in the entry box.
							If MsgBox(strResInfo, MsgBoxStyle.OkOnly, MY_CAPTION) = MsgBoxResult.Ok Then
								If txtCSIDn.Enabled = True Then txtCSIDn.Focus()
								Exit Sub
							End If
						End If
						If mCSIDnMode = 1 Then
							' A new value is written into the first sNA slot and that slot is
							' selected; no item is added to the list.
							For I = 0 To lstCSID.Items.Count - 1
								If GetItemString(lstCSID, I) = sNA Then
                                    SetItemString(lstCSID, I, txtCSIDn.Text)
									lstCSID.SelectedIndex = I
									Exit For
								End If
							Next I
						Else
							'Edit
                            SetItemString(lstCSID, lstCSID.SelectedIndex, txtCSIDn.Text)
						End If
					ElseIf mCSIDnMode = 2 Then
						'Edit
                        SetItemString(lstCSID, lstCSID.SelectedIndex, txtCSIDn.Text)
					End If
					
					' Back to idle: the entry box is disabled and the form controls are
					' re-enabled. cmdEditClass is usable only when the chosen class is not
					' strNone.
					mCSIDnMode = 0
					EnableCSIDn(0)
					EnableStationCntls(True)
					If lstclass.Text = strNone Then
						cmdEditClass.Enabled = False
					Else
						cmdEditClass.Enabled = True
					End If
					If lstCSID.Text <> sNA Then _cmdAddCSID_2.Enabled = True
				End If
				' Add is enabled again whenever a free sNA slot remains.
				For I = 0 To lstCSID.Items.Count - 1
					If GetItemString(lstCSID, I) = sNA Then
						_cmdAddCSID_0.Enabled = True
						Exit For
					End If
				Next I
			Case 2
				' Cancel leaves the list alone. Delete shifts each later item up one slot and
				' writes sNA into the last slot; for example, A,B,C,sNA with B selected becomes
				' A,C,sNA,sNA.
				If _cmdAddCSID_2.Text = strCan Then
				Else
					j = lstCSID.SelectedIndex
					If j < 0 Then Exit Sub
					For k = j + 1 To lstCSID.Items.Count - 1
                        SetItemString(lstCSID, k - 1, GetItemString(lstCSID, k))
					Next k
                    SetItemString(lstCSID, lstCSID.Items.Count - 1, sNA)
				End If
				EnableCSIDn(0)
				' Both paths reload the entry box from the selected slot, which discards any
				' uncommitted typing.
				txtCSIDn.Text = GetItemString(lstCSID, lstCSID.SelectedIndex)
				
				For I = 0 To lstCSID.Items.Count - 1
					If GetItemString(lstCSID, I) = sNA Then
						_cmdAddCSID_0.Enabled = True
						Exit For
					End If
				Next I
				
				EnableStationCntls(True)
				If lstclass.Text = strNone Then
					cmdEditClass.Enabled = False
				Else
					cmdEditClass.Enabled = True
				End If
				
				'If CSIDs list is null then disable the delete button
				If lstCSID.Text = sNA Then
					_cmdAddCSID_2.Enabled = False
					_cmdAddCSID_1.Enabled = False
					txtCSIDn.Text = ""
				Else
					_cmdAddCSID_2.Enabled = True
					_cmdAddCSID_1.Enabled = True
				End If
			Case 3 'For Telephone Numbers
				' This is the same add flow as button 0, except that the list is also disabled so
				' the selection cannot change during entry.
				For I = 0 To lstCorpCSID.Items.Count - 1
					If GetItemString(lstCorpCSID, I) = sNA Then
						EnableCorpCSIDn(- 1)
						lstCorpCSID.Enabled = False
						txtCorpCSIDn.Text = ""
						txtCorpCSIDn.Focus()
						mCSIDnMode = 1
						Exit For
					End If
				Next I
				
				If mCSIDnMode <> 1 Then Exit Sub
				EnableStationCntls(False)
				_cmdAddCSID_5.Enabled = True
			Case 4 'For Telephone Numbers
				If _cmdAddCSID_4.Text = strEdit Then
					If lstCorpCSID.SelectedIndex < 0 Then
						vseCSID.AutoSize = True
						Exit Sub
					End If
					'Disable all the other controls
					EnableStationCntls(False)
					
					EnableCorpCSIDn(- 1)
					' The list is locked during the edit so the Ok commit writes back to the slot
					' that was selected.
					lstCorpCSID.Enabled = False
					strCurCSID = txtCorpCSIDn.Text
					
					For I = 1 To Len(strCurCSID)
						Select Case Asc(Mid(strCurCSID, I, 1))
							Case 48 To 57
							Case 65 To 70
							Case Else
								strCurCSID = ""
								txtCorpCSIDn.Text = ""
								Exit For
						End Select
					Next I
					txtCorpCSIDn.SelectionStart = 0
					txtCorpCSIDn.SelectionLength = Len(txtCorpCSIDn.Text)
					txtCorpCSIDn.Focus()
					mCSIDnMode = 2
				Else
					'Change the Add button to Edit when it is Ok
					If Len(Trim(txtCorpCSIDn.Text)) <> 8 Then
						strResInfo = I18N(8, "Alternative CSID must be of Eight digits !") 'VSE03615
						MsgBox(strResInfo, MsgBoxStyle.Critical, MY_CAPTION)
						If txtCorpCSIDn.Enabled = True Then txtCorpCSIDn.Focus()
						Exit Sub
					End If
					If (mCSIDnMode = 1) Or (mCSIDnMode = 2) Then
						'New item
                        If IsDuplicateCorp(txtCorpCSIDn.Text, lstCorpCSID.SelectedIndex) Then

                            Sprintf(strResInfo, I18N(9, "This CSID %s is already present.Please re-enter a new CSID value."), txtCorpCSIDn.Text) 'VSE03052

							If MsgBox(strResInfo, MsgBoxStyle.OkOnly, MY_CAPTION) = MsgBoxResult.Ok Then
								If txtCorpCSIDn.Enabled = True Then txtCorpCSIDn.Focus()
								Exit Sub
							End If
						End If
						If mCSIDnMode = 1 Then
							For I = 0 To lstCorpCSID.Items.Count - 1
								If GetItemString(lstCorpCSID, I) = sNA Then
                                    SetItemString(lstCorpCSID, I, txtCorpCSIDn.Text)
									lstCorpCSID.SelectedIndex = I
									Exit For
								End If
							Next I
						Else
							'Edit
                            SetItemString(lstCorpCSID, lstCorpCSID.SelectedIndex, txtCorpCSIDn.Text)
						End If
					ElseIf mCSIDnMode = 2 Then
						'Edit
                        SetItemString(lstCorpCSID, lstCorpCSID.SelectedIndex, txtCorpCSIDn.Text)
					End If
					
					mCSIDnMode = 0
					EnableCorpCSIDn(0)
					lstCorpCSID.Enabled = True
					EnableStationCntls(True)
					If lstCorpCSID.Text <> sNA Then _cmdAddCSID_5.Enabled = True
				End If
				For I = 0 To lstCorpCSID.Items.Count - 1
					If GetItemString(lstCorpCSID, I) = sNA Then
						_cmdAddCSID_3.Enabled = True
						Exit For
					End If
				Next I
			Case 5
				
				' Cancel here re-enables the list that Add and Edit locked, and resets mCSIDnMode
				' to 0.
				If _cmdAddCSID_5.Text = strCan Then
					lstCorpCSID.Enabled = True
					mCSIDnMode = 0
				Else
					j = lstCorpCSID.SelectedIndex
					If j < 0 Then Exit Sub
					For k = j + 1 To lstCorpCSID.Items.Count - 1
                        SetItemString(lstCorpCSID, k - 1, GetItemString(lstCorpCSID, k))
					Next k
                    SetItemString(lstCorpCSID, lstCorpCSID.Items.Count - 1, sNA)
				End If
				EnableCorpCSIDn(0)
				txtCorpCSIDn.Text = GetItemString(lstCorpCSID, lstCorpCSID.SelectedIndex)
				
				For I = 0 To lstCorpCSID.Items.Count - 1
					If GetItemString(lstCorpCSID, I) = sNA Then
						_cmdAddCSID_3.Enabled = True
						Exit For
					End If
				Next I
				
				EnableStationCntls(True)
				
				'If CorpCSIDs list is null then disable the delete button
				If lstCorpCSID.Text = sNA Then
					_cmdAddCSID_5.Enabled = False
					_cmdAddCSID_4.Enabled = False
					txtCorpCSIDn.Text = ""
				Else
					_cmdAddCSID_5.Enabled = True
					_cmdAddCSID_4.Enabled = True
				End If
		End Select
		
		' Statics keep their values between clicks, so the geometry is measured once, on the first
		' Add or Edit click from either group. That click happens while the buttons still sit in
		' the three-button layout, and the values are then reused for both groups.
		Static dblWidth As Short
		Static dblTotal As Short
		Static intPos As Short
		
		If index = 3 Or index = 4 Or index = 5 Then
			' The action above changes no captions, so btn.Text still shows what was clicked. Add
			' or Edit switches to the two-button entry layout, and Ok or Cancel restores the
			' three-button one.
			If btn.Text = strAdd Or btn.Text = strEdit Then
				If intPos = 0 Then
					' dblTotal is the span in twips from Add's left edge to the third button's
					' right edge. intPos fits two buttons with a 50-twip gap, and dblWidth fits
					' three with two gaps; a 3000-twip span gives intPos 1475 and dblWidth 967
					' after rounding to Short.
					dblTotal = PixelsToTwipsX(_cmdAddCSID_5.Left) + PixelsToTwipsX(_cmdAddCSID_5.Width) - PixelsToTwipsX(_cmdAddCSID_3.Left)
					intPos = ((dblTotal - 50) / 2)
					dblWidth = ((dblTotal - 100) / 3)
				End If
				
				' Add is hidden, Ok takes its place, and Cancel sits 50 twips to its right.
				_cmdAddCSID_3.Visible = False
				_cmdAddCSID_4.Left = _cmdAddCSID_3.Left
				_cmdAddCSID_4.Width = TwipsToPixelsX(intPos)
				_cmdAddCSID_4.Text = strOK
				_cmdAddCSID_4.Enabled = True
				_cmdAddCSID_5.Left = TwipsToPixelsX(PixelsToTwipsX(_cmdAddCSID_3.Left) + intPos + 50)
				_cmdAddCSID_5.Width = TwipsToPixelsX(intPos)
				_cmdAddCSID_5.Text = strCan
			ElseIf btn.Text = strOK Or btn.Text = strCan Then 
				' Edit is placed 50 twips right of Add and Delete 50 twips right of Edit, each
				' dblWidth wide.
				_cmdAddCSID_4.Left = TwipsToPixelsX(PixelsToTwipsX(_cmdAddCSID_3.Left) + PixelsToTwipsX(_cmdAddCSID_3.Width) + 50)
				_cmdAddCSID_4.Width = TwipsToPixelsX(dblWidth)
				_cmdAddCSID_4.Text = strEdit
				' Edit stays disabled while the selection is an empty slot.
				If GetItemString(lstCorpCSID, lstCorpCSID.SelectedIndex) = sNA Then _cmdAddCSID_4.Enabled = False
				_cmdAddCSID_5.Left = TwipsToPixelsX(PixelsToTwipsX(_cmdAddCSID_4.Left) + dblWidth + 50)
				_cmdAddCSID_5.Width = TwipsToPixelsX(dblWidth)
				_cmdAddCSID_5.Text = strDel
				
				_cmdAddCSID_3.Visible = True
				' j becomes 1 if any sNA slot exists; a full list leaves Add disabled.
				j = 0
				For I = 0 To lstCorpCSID.Items.Count - 1
					If GetItemString(lstCorpCSID, I) = sNA Then j = 1
				Next I
				If j = 0 Then
					_cmdAddCSID_3.Enabled = False
				End If
			End If
		Else
			If btn.Text = strAdd Or btn.Text = strEdit Then
				If intPos = 0 Then
					dblTotal = PixelsToTwipsX(_cmdAddCSID_2.Left) + PixelsToTwipsX(_cmdAddCSID_2.Width) - PixelsToTwipsX(_cmdAddCSID_0.Left)
					intPos = ((dblTotal - 50) / 2)
					dblWidth = ((dblTotal - 100) / 3)
				End If
				
				_cmdAddCSID_0.Visible = False
				_cmdAddCSID_1.Left = _cmdAddCSID_0.Left
				_cmdAddCSID_1.Width = TwipsToPixelsX(intPos)
				_cmdAddCSID_1.Text = strOK
				_cmdAddCSID_1.Enabled = True
				_cmdAddCSID_2.Left = TwipsToPixelsX(PixelsToTwipsX(_cmdAddCSID_0.Left) + intPos + 50)
				_cmdAddCSID_2.Width = TwipsToPixelsX(intPos)
				_cmdAddCSID_2.Text = strCan
			ElseIf btn.Text = strOK Or btn.Text = strCan Then 
				_cmdAddCSID_1.Left = TwipsToPixelsX(PixelsToTwipsX(_cmdAddCSID_0.Left) + PixelsToTwipsX(_cmdAddCSID_0.Width) + 50)
				_cmdAddCSID_1.Width = TwipsToPixelsX(dblWidth)
				_cmdAddCSID_1.Text = strEdit
				If GetItemString(lstCSID, lstCSID.SelectedIndex) = sNA Then _cmdAddCSID_1.Enabled = False
				_cmdAddCSID_2.Left = TwipsToPixelsX(PixelsToTwipsX(_cmdAddCSID_1.Left) + dblWidth + 50)
				_cmdAddCSID_2.Width = TwipsToPixelsX(dblWidth)
				_cmdAddCSID_2.Text = strDel
				
				_cmdAddCSID_0.Visible = True
				' strCurCSID is reused here as the free-slot flag, 0 or 1.
				strCurCSID = 0
				
				For I = 0 To lstCSID.Items.Count - 1
					If GetItemString(lstCSID, I) = sNA Then
						strCurCSID = 1
					End If
				Next I
				If strCurCSID = 0 Then _cmdAddCSID_0.Enabled = False
				
			End If
			
			
		End If
		
		vseCSID.AutoSize = True
		VseCorpCSID.AutoSize = True
		
ExitSub: 
		Exit Sub
ErrHandler: 
		' Any error goes to DisplayErrorMsg with the handler name, and the handler then ends
		' through ExitSub.
		Select Case Err.Number
			Case Else
				DisplayErrorMsg(Err.Number, Err.Description, "cmdAddCSID_Click")
				Resume ExitSub
		End Select
		Resume
	End Sub
	
	Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdcancel.Click
		' Closes the form.
		Me.Close()
	End Sub
End Class
