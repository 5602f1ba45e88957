' Handles the panel and panel-revision combo boxes on the customer form, a key filter for indexed
' text fields, form activation and Escape on the form. Picking a panel in cscombopanel looks up
' its item data as a panel_name_id, positions tbl_panel_names and tbl_panel_type_revision on it,
' refills cscomborev and selects its first entry. Selecting a revision shows or hides vseMACNet
' from the revision's tcp_ip_value. Both combos share save_index for Escape restore.
' cscombopanel_changed holds the last committed panel index, which Enter sets and Closeup or Leave
' compare against.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmcustomeradd
	Inherits System.Windows.Forms.Form
	'save the combo selected index
	'comboboxes
    Private Sub cscombopanel_Closeup()
        On Error GoTo cscombopanel_Closeup_Error

        Dim i As Integer

        ' Nothing to do when the selection still equals the last committed index, so a repeated
        ' closeup or Leave does not reload the revision list.
        If cscombopanel_changed = cscombopanel.SelectedIndex Then
            Exit Sub
        End If

        If cscombopanel.SelectedIndex = -1 Then
            MsgBox(I18N(207, "Panel must be selected first"))
            cscombopanel.Focus()
            Exit Sub
        End If

        ' The item data, not the visible position, carries the panel_name_id, so sorting or
        ' reordering the list does not change which panel is looked up.
        i = VB6.GetItemData(cscombopanel, cscombopanel.SelectedIndex)
        ' adBookmarkFirst restarts each Find from the first record, so the result does not depend
        ' on where an earlier search left the cursor; a failed Find leaves the recordset at EOF.
        tbl_panel_names.Find("panel_name_id=" & i, , ADODB.SearchDirectionEnum.adSearchForward, ADODB.BookmarkEnum.adBookmarkFirst)
        tbl_panel_type_revision.Find("panel_name_id=" & i, , ADODB.SearchDirectionEnum.adSearchForward, ADODB.BookmarkEnum.adBookmarkFirst)

        If tbl_panel_type_revision.EOF Then
            'this shuldn't happen unless there is a dataconsistency error
            MsgBox(I18N(208, "Internal downloader error - nomatch") & vbCr & I18N(209, "panel name id not found in panel type revision table") & vbCr & I18N(210, "panel_name_id: ") & i & vbCr & I18N(211, "resetting original panel type"))
            ' Rolls the combo back to the last committed panel and repositions the revision table
            ' on that panel's id, so the table and the combo agree again.
            cscombopanel.SelectedIndex = cscombopanel_changed
            tbl_panel_type_revision.Find("panel_name_id=" & VB6.GetItemData(cscombopanel, cscombopanel.SelectedIndex), , ADODB.SearchDirectionEnum.adSearchForward, ADODB.BookmarkEnum.adBookmarkFirst)

        Else
            setup_csComborev(i)
            'set to first selection if there is one
            If cscomborev.Items.Count <> 0 Then
                ' Setting SelectedIndex raises cscomborev's SelectedIndexChanged, which refreshes
                ' vseMACNet's visibility for the new revision.
                cscomborev.SelectedIndex = 0
            End If
            tbl_panel_type_revision.Index = "PrimaryKey"

            ' Committed only on success, so a failed lookup keeps the old value and a later Leave
            ' retries the comparison.
            cscombopanel_changed = cscombopanel.SelectedIndex
            cscomborev.Focus()
        End If
cscombopanel_Closeup_End:
        Exit Sub
cscombopanel_Closeup_Error:
        Select Case Err.Number
            ' Error 5 is passed over with Resume Next, so the failing statement is skipped and the
            ' rest of the routine still runs.
            Case 5
                Resume Next
        End Select
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "Cscombopanel_closeup")
        Resume cscombopanel_Closeup_End
    End Sub
    Private Sub CSCombopanel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cscombopanel.Enter
        On Error GoTo CSCombopanel_GotFocus_Error
        ' Both combos write save_index, so it holds the index of whichever combo was entered last;
        ' Escape restores that value.
        save_index = cscombopanel.SelectedIndex
        ' Cancel is switched off while the combo has focus so Escape reaches the combo's KeyDown
        ' instead of pressing btnmodifycancel; Leave switches it back on.
        VB6.SetCancel(btnmodifycancel, False)
        cscombopanel_changed = cscombopanel.SelectedIndex
cscombopanel_GotFocus_End:
        Exit Sub
CSCombopanel_GotFocus_Error:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CSCombopanel_GotFocus")
        Resume cscombopanel_GotFocus_End
    End Sub
	
    Private Sub CSCombopanel_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cscombopanel.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData carries the modifier flags above the low 16 bits, so dividing by &H10000 leaves
        ' only the modifier part.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error GoTo CSCombopanel_KeyDown_Error
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            cscombopanel.SelectedIndex = save_index
        End If
cscombopanel_KeyDown_End:
        Exit Sub
CSCombopanel_KeyDown_Error:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CSCombopanel_KeyDown")
        Resume cscombopanel_KeyDown_End
    End Sub

    Private Sub CSCombopanel_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cscombopanel.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error GoTo CSCombopanel_KeyPress_Error
        '------------------------------------------------------------------------
        '   listbox of panels selected is default to panel names
        '------------------------------------------------------------------------
        Select Case KeyAscii
            ' The range also admits the punctuation codes lying between digits, upper-case and
            ' lower-case letters, such as ':', '@' and '_'.
            Case 48 To 122 'Numbers and letters
                ' Checks for the expire time for keypress and if expired
                ' empties temp string
                Static temp As String
                ' Static values persist between keystrokes. Increment starts at 0, an OLE date far
                ' in the past, so the first key always starts a fresh search string.
                Static Increment As Double
                Dim x As Short
                ' Keys typed within the system double-click time of each other build one prefix.
                ' With a 500 ms double-click time, typing "A" then "B" 200 ms later searches for
                ' "AB", while a 600 ms pause restarts the search at "B".
                If Now > Date.FromOADate(Increment) Then
                    temp = ""
                End If
                ' Concatenates the string
                temp = temp & Chr(KeyAscii)
                ' calls sendmessage to seek the next item that begins
                ' with the characters that have been collected thus far
                x = SendMessageByString(cscombopanel.Handle.ToInt32(), &H14C, -1, temp)
                ' 8-20-98 changed from listindex to new process
                If x <> -1 Then
                    ' With a start index of -1 the search covers the whole list from the top, and
                    ' a return of -1 means no item begins with the prefix, so the selection is
                    ' left unchanged.
                    cscombopanel.SelectedIndex = x
                End If
                ' sets the expire time for the next keypress
                Increment = Now.AddMilliseconds(System.Windows.Forms.SystemInformation.DoubleClickTime).ToOADate
                ' Zeroing the key makes the exit code set Handled, so the combo's own
                ' single-letter lookup does not override the prefix match.
                KeyAscii = 0
        End Select
cscombopanel_KeyPress_End:
        ' The error path resumes at the End label and then jumps here too, so KeyChar and Handled
        ' are written back on every path.
        GoTo cscombopanel_KeyPress_Exit
CSCombopanel_KeyPress_Error:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CSCombopanel_KeyPress")
        Resume cscombopanel_KeyPress_End
cscombopanel_KeyPress_Exit:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub CSCombopanel_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cscombopanel.Leave
        On Error GoTo cscombopanel_lostfocus_Error
        ' A selection made by keyboard without a dropdown closeup is committed here, because the
        ' index then differs from the value saved on Enter.
        If cscombopanel_changed <> cscombopanel.SelectedIndex Then
            cscombopanel_Closeup()
        End If
        VB6.SetCancel(btnmodifycancel, True)
cscombopanel_lostfocus_End:
        Exit Sub
cscombopanel_lostfocus_Error:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CSCombopanel_LostFocus")
        Resume cscombopanel_lostfocus_End
    End Sub
	Private Sub cscomborev_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cscomborev.SelectedIndexChanged
		' Reads mPanel_type_rev_id rather than the combo's text. UCase makes the match
		' case-insensitive, and an empty result from GetTCPValue hides vseMACNet.
		Select Case UCase(GetTCPValue(mPanel_type_rev_id))
			Case "ECP", "DW", "BOTH"
				vseMACNet.Visible = True
			Case Else
				vseMACNet.Visible = False
		End Select
	End Sub
	Private Function GetTCPValue(ByRef lPanelRevId As Integer) As String
		
		On Error GoTo GetTCPValueError
		
		' Ids of zero or below skip the query and go straight to cleanup.
		If lPanelRevId <= 0 Then GoTo GetTCPValueExit
		
		Dim rsPanelRev As ADODB.Recordset
		
		Dim varValue As Object
		
		GetTCPValue = vbNullString
		
		Dim appFixedOS As New FIXEDOSLib.Application
		
		If appFixedOS Is Nothing Then GoTo GetTCPValueExit
		
		' The id is concatenated into the SQL text, so it must stay an Integer for the statement
		' to be well formed.
		appFixedOS.Execute("SELECT tcp_ip_value FROM panel_type_revision WHERE panel_type_rev_id = " & lPanelRevId, rsPanelRev, -1, DBNull.Value, DBNull.Value)
		
		varValue = rsPanelRev.Fields("tcp_ip_value").Value
		
		' A database null or missing value leaves the empty string set above.
		If (IsDBNull(varValue) Or IsNothing(varValue)) Then GoTo GetTCPValueExit
		
		GetTCPValue = varValue
		
GetTCPValueExit: 
		
		' State 1 is the ADO open state; only an open recordset is closed before its reference is
		' dropped.
		If Not (rsPanelRev Is Nothing) Then
			If rsPanelRev.State = 1 Then rsPanelRev.Close()
			rsPanelRev = Nothing
		End If
		
		appFixedOS = Nothing
		
		Exit Function
		
GetTCPValueError: 
		
		' Any error, including a failed query or field read, yields an empty string and still runs
		' the cleanup block.
		GetTCPValue = vbNullString
		
		GoTo GetTCPValueExit
		
	End Function
    Private Sub CSComborev_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cscomborev.Enter
        On Error GoTo CSComborev_GotFocus_Error
        ' Entering the revision combo overwrites the panel combo's saved index, so Escape here
        ' restores the revision selection.
        save_index = cscomborev.SelectedIndex
        VB6.SetCancel(btnmodifycancel, False)
CSComborev_GotFocus_End:
        Exit Sub
CSComborev_GotFocus_Error:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CSComborev_GotFocus")
        Resume CSComborev_GotFocus_End
    End Sub

    Private Sub CSComborev_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cscomborev.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error GoTo CSComborev_KeyDown_Error
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Escape puts back the revision index captured on Enter.
            cscomborev.SelectedIndex = save_index
        End If
CSComborev_KeyDown_End:
        Exit Sub
CSComborev_KeyDown_Error:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CSComborev_KeyDown")
        Resume CSComborev_KeyDown_End
    End Sub

    Private Sub CSComborev_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cscomborev.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error GoTo CSComborev_KeyPress_Error
        '------------------------------------------------------------------------
        '   listbox of panels selected is default to panel names
        '------------------------------------------------------------------------
        Select Case KeyAscii
            ' Same prefix search as the panel combo, but with its own static buffer and expiry, so
            ' typing in one combo does not extend a prefix typed in the other.
            Case 48 To 122 'Numbers and letters
                ' Checks for the expire time for keypress and if expired
                ' empties temp string
                Static temp As String
                Static Increment As Double
                Dim x As Short
                If Now > Date.FromOADate(Increment) Then
                    temp = ""
                End If
                ' Concatenates the string
                temp = temp & Chr(KeyAscii)
                ' calls sendmessage to seek the next item that begins
                ' with the characters that have been collected thus far
                x = SendMessageByString(cscomborev.Handle.ToInt32(), &H14C, -1, temp)
                ' 8-20-98 changed from listindex to new process
                If x <> -1 Then
                    cscomborev.SelectedIndex = x
                End If
                ' sets the expire time for the next keypress
                Increment = Now.AddMilliseconds(System.Windows.Forms.SystemInformation.DoubleClickTime).ToOADate
                KeyAscii = 0
        End Select
CSComborev_KeyPress_End:
        GoTo CSComborev_KeyPress_Exit
CSComborev_KeyPress_Error:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CSComborev_KeyPress")
        Resume CSComborev_KeyPress_End
CSComborev_KeyPress_Exit:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub CSComborev_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cscomborev.Leave
        On Error GoTo CSComborev_LostFocus_Error
        ' No closeup logic is needed on leaving; the revision selection is not compared against a
        ' committed value.
        VB6.SetCancel(btnmodifycancel, True)
CSComborev_LostFocus_End:
        Exit Sub
CSComborev_LostFocus_Error:
        MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CSComborev_LostFocus")
        Resume CSComborev_LostFocus_End
    End Sub

	
	''' <summary>
	''' Both parameters are ByRef, so the caller receives the filtered KeyAscii; a zero means the
	''' key is rejected. Indexes without a case pass through untouched.
	''' </summary>
	Private Sub CStextdata_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)
		On Error GoTo CStextdata_KeyPress_Error
		
		
		'advance test things
		Select Case Index
			Case 0 'New keycard
				'check for valid pdc card number
				KeyAscii = Asc(UCase(Chr(KeyAscii)))
				' Upper-casing first means lower-case b to f are accepted as B to F; the letter A
				' (65) is outside the allowed range, and space and backspace stay allowed.
				If (KeyAscii >= 48 And KeyAscii <= 57) Or (KeyAscii >= 66 And KeyAscii <= 70) Or KeyAscii = 32 Or KeyAscii = 8 Then
					'legit pdc numeric chars
				Else
					KeyAscii = 0
				End If
			Case 10 'emp num edit
				Select Case KeyAscii
					' The range 40 To 42 also lets '(' and ')' through alongside '*'.
					Case 32, 35, 40 To 42, 48 To 57, 8 'blank, hash, numbers, stars
					Case Else
						KeyAscii = 0
				End Select
			Case 6
				' This field only forces upper case and rejects nothing.
				KeyAscii = Asc(UCase(Chr(KeyAscii)))
		End Select
CStextdata_KeyPress_End: 
		Exit Sub
CStextdata_KeyPress_Error: 
		MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "CStextdata_KeyPress")
		Resume CStextdata_KeyPress_End
	End Sub
    Private Sub frmcustomeradd_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error GoTo Form_Activate_error

        Dim lTtlTms As Integer
        Dim lTms As Short
        Dim rs As ADODB.Recordset
        Dim hLocSTMT As Integer
        Dim i As Short
        Dim rc As Short
        Dim t_user_field1_caption As String
        Dim t_user_field2_caption As String
        Dim acct1_data As String
        Dim acct_data As String
        Dim sqlStr As String

        lblInformation.Text = I18N(16, "This is viewer screen, will not allow to change any field. To modify these fileds please go the customer detail screen in shell, search for this account and use detail screen to change these fields.")
        ' Either flag closes the form before any setup runs, with the cursor reset first.
        If mUnloadInActivate Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Me.Close()
            Exit Sub
        End If

		If bIsThere Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			Me.Close()
			Exit Sub
		End If

        Me.Tag = ""
        ' set form level (alternate) variables if form caption changes
        If gODBC Then
            sqlStr = "SELECT user_field1_caption, user_field2_caption FROM Station"
            rs = New ADODB.Recordset
            rs = GetDownloadRecords(sqlStr)
            ' Captions are read only when the Station query returns rows; otherwise both stay
            ' unset and the prompts are built from empty captions.
            If rs.RecordCount > 0 Then
                rs.MoveFirst()
                t_user_field1_caption = rs.Fields("user_field1_caption").Value
                t_user_field2_caption = rs.Fields("user_field2_caption").Value
            End If
        Else
            t_user_field1_caption = muser_field1
            t_user_field2_caption = muser_field2
        End If

        Sprintf(acct_data, I18N(275, "Enter %s data."), t_user_field1_caption)
        Sprintf(acct1_data, I18N(275, "Enter %s data."), t_user_field2_caption)

        ' Each tag is packed as caption, prompt text and a trailing separator, split on "|".
        txtUDF1.Tag = t_user_field1_caption & "|" & acct_data & "|"
        txtUDF2.Tag = t_user_field2_caption & "|" & acct1_data & "|"

        Select Case gCustomer_status
            Case 0
                ' A view request is raised to mode 1 whenever SUB_EDIT_SUBSCRIBER converts to a
                ' non-zero value.
                If CShort(SUB_EDIT_SUBSCRIBER) Then
                    gCustomer_status = 1
                End If
        End Select

        Select Case gCustomer_status
            Case 0 'view-only mode

                VSEpanel.Enabled = False

                vseMACNet.Enabled = False

                VSElasticdata.Enabled = False

            Case 1 'cancel unhide and edit-fields (off)

                cscombopanel.Enabled = False
                cscomborev.Enabled = False

            Case 2 'create new guest editable

                VSEpanel.Enabled = True
                vseMACNet.Enabled = True
                VSElasticdata.Enabled = True
                txtMACAddr.Enabled = True
                cscombopanel.Enabled = True
                cscomborev.Enabled = True
                txtReceiver.Focus()
                cmbclass.SelectedIndex = -1

        End Select

Form_Activate_end:
        'release statement
        If hLocSTMT Then
            rc = mysqlFreeStmt(hLocSTMT, 1)
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

Form_Activate_error:
        Select Case Err.Number
            Case 3197
                '3197 - The Microsoft Jet database engine stopped the
                'process because you and another user are attempting to
                'change the same data at the same time.
                Resume
            ' Timeouts and lock failures retry with a growing busy-wait. After more than five
            ' tries the user chooses Retry, which resets the count to 1, or Cancel, which ends
            ' activation.
            Case 3186, 3260 ' operation timed out, or unable to lock for editing

                i = i + 1 'counter
                If i > 5 Then
                    rc = MsgBox(ErrorToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.RetryCancel)
                    If rc = MsgBoxResult.Retry Then i = 1 Else Resume Form_Activate_end
                End If
                System.Windows.Forms.Application.DoEvents()
                ' Int(Rnd() * 300 + 1000) gives 1000 to 1299, scaled by the square of the try
                ' count. At try 2 the loop runs 4000 to 5196 times, and at try 5 at most 32475,
                ' which still fits the Short loop counter.
                lTtlTms = (i ^ 2) * Int(Rnd() * 300 + 1000)
                For lTms = 1 To lTtlTms
                    'getting a relative loop to stall for a random period of time

                Next lTms
                ' Resume re-executes the statement that raised the error.
                Resume 'retry
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "Form_Activate")
                Resume Form_Activate_end
                Resume
        End Select
    End Sub
    Private Sub frmcustomeradd_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Escape anywhere on the form acts as the cancel button; the key itself is passed on
        ' unchanged.
        If KeyAscii = System.Windows.Forms.Keys.Escape Then
            btnmodifycancel_Click(btnmodifycancel, New System.EventArgs())
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
