' Handles focus, keystroke and paste filtering for the customer entry text boxes, fills the panel
' revision combo box from the cached panels_list or from a database query, and copies ODBC column
' values into variant fields. Entering most text boxes calls select_text so their contents come up
' highlighted. reset_panel finds the panel name for mPanel_type_rev_id, selects it in
' cscombopanel, and then has setup_csComborev rebuild cscomborev before selecting the revision in
' it. Several routines trap errors and show the error number and text in a message box titled with
' the routine name.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmcustomeradd
	Inherits System.Windows.Forms.Form
	
    Private Sub Print_Customer_Detail_page1(ByRef tabs() As Single)
        On Error GoTo ERROR_HANDLER
        ' Prints the translated "Notes:" label at tabs(2), the third tab stop of the caller's
        ' array.
        PrintData(I18N(268, "Notes:"), tabs(3 - 1), 0, True, 0, " ", 0, "", 0, "")

PROC_EXIT: 
        Exit Sub

ERROR_HANDLER: 
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & ControlChars.Cr & ErrorToString(), MsgBoxStyle.Critical, "Print_Customer_Detail_page1")

        End Select
        Resume PROC_EXIT
        Resume

    End Sub
	Private Sub reset_panel()
		On Error GoTo ERROR_HANDLER
        
        ' The panel name id comes from the revision table entry indexed by mPanel_type_rev_id and
        ' is kept in the form field mPanel_name_ID.
        mPanel_name_ID = Panel_type_Rev_Text(mPanel_type_rev_id).panel_name_id
        Dim idx As Short
        'UPGRADE_WARNING: Couldn't resolve default property of object find_itemdata(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        idx = find_itemdata(cscombopanel, mPanel_name_ID)
        cscombopanel.SelectedIndex = idx

        ' The revision combo is cleared and refilled here, so the revision index below has to be
        ' looked up after this call and not before it.
        setup_csComborev(mPanel_name_ID)
        'UPGRADE_WARNING: Couldn't resolve default property of object find_itemdata(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        idx = find_itemdata(cscomborev, mPanel_type_rev_id)
        cscomborev.SelectedIndex = idx
        VSEpanel.Refresh()

PROC_EXIT: 
        Exit Sub

ERROR_HANDLER: 
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & ControlChars.Cr & ErrorToString(), MsgBoxStyle.Critical, "reset_panel")

        End Select
        Resume PROC_EXIT
        Resume

    End Sub
	
	''' <summary>
	''' Starts the selection at 0 and uses MaxLength as its length, or 99 when MaxLength is 0, so
	''' with MaxLength 0 only the first 99 characters are selected; Resume Next lets a failed
	''' assignment pass without a message.
	''' </summary>
	Private Sub select_text(ByRef T As System.Windows.Forms.TextBox)
		On Error Resume Next
		'UPGRADE_WARNING: Couldn't resolve default property of object T.SelStart. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		T.SelectionStart = 0
		'UPGRADE_WARNING: Couldn't resolve default property of object T.SelLength. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If T.MaxLength <> 0 Then
			'UPGRADE_WARNING: Couldn't resolve default property of object T.SelLength. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			T.SelectionLength = T.MaxLength
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object T.SelLength. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			T.SelectionLength = 99
		End If
	End Sub
	
	Private Sub setup_csComborev(ByRef panel_name_id As Integer)
		On Error GoTo ERROR_HANDLER
		Dim b_found As Short
		Dim retry_cnt As Short
		Dim yesno As Short
		Dim idx As Short
		' max_idx is Static, so UBound(panels_list) is read on the first call and kept for later
		' calls; it is read again only while it is still 0.
		Static max_idx As Short
		Dim rs As DAO.Snapshot
		Dim cmd As String
        Dim start_time As Double

        If max_idx = 0 Then max_idx = UBound(panels_list)
        'clear the combo box
        cscomborev.Items.Clear()
		
		'// find the first member with the right id
		For idx = 0 To max_idx
			' This is a linear search for the first cached entry whose panel_name_id matches; when
			' nothing matches, the loop ends with idx = max_idx + 1.
			If panels_list(idx).panel_name_id = panel_name_id Then Exit For
		Next idx 
		
		' The comparison stores True (-1) or False (0) in a Short; for example, with max_idx 4 and
		' no match, idx is 5 and b_found is 0, so the database is queried.
		b_found = idx <= max_idx 
		If b_found Then
			GoTo FILL_FROM_GLOBAL
		End If
		
		' Rows come back newest first, ordered by revision and then by sub-revision, both
		' descending.
		cmd = "SELECT panel_rev_text,panel_type_rev_id,panel_rev,panel_sub_rev from panel_type_revision "
		cmd = cmd & " WHERE panel_name_id = " & panel_name_id & " order by panel_rev desc, panel_sub_rev desc;"

100: 
		' This is the line numbered 100, and the error handler checks Erl for that number so that
		' a failure here closes quietly without a message box.
		rs = GetFixedRecords(cmd)
		
		' An empty result shows a message and leaves through PROC_EXIT, which closes the snapshot.
		If rs.RecordCount <= 0 Then
            MsgBox(I18N(269, "No active panels found ! Please check the database !"), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
			GoTo PROC_EXIT
		End If
        rs.MoveFirst()
        ' Only rows with panel_rev > 0 are added; each item shows panel_rev_text and carries
        ' panel_type_rev_id as item data, which reset_panel later searches with find_itemdata.
        While Not rs.EOF
            '// We don't add the neg revisions for the standard application
            If rs.Fields("panel_rev").Value > 0 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object panel_type_rev_id. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                cscomborev.Items.Add(New VB6.ListBoxItem(rs.Fields("panel_rev_text").Value, rs.Fields("panel_type_rev_id").Value))
            End If
            rs.MoveNext()
        End While
		rs.Close()
		rs = Nothing
		Exit Sub
		
FILL_FROM_GLOBAL: 
        ' Entries for one panel name must sit together in panels_list, starting at the first
        ' match; copying stops at the first different id or at max_idx.
        While panels_list(idx).panel_name_id = panel_name_id
            cscomborev.Items.Add(New VB6.ListBoxItem(panels_list(idx).panel_rev_text, panels_list(idx).panel_type_rev_id))
            idx = idx + 1
            If idx > max_idx Then Exit While
        End While
		
PROC_EXIT: 
		On Error Resume Next
		If Not rs Is Nothing Then rs.Close()
		rs = Nothing
		Exit Sub
		
ERROR_HANDLER: 
        Select Case Err.Number
            ' Error 3197 retries the failing statement at once, with no retry count.
            Case 3197  'User deadlocked another user's transaction: try again
                Resume
            Case 3186, 3260 'Could not write/read, another user has the record locked: try again
                ' Lock errors are retried up to five times; on the sixth, the user is asked, Retry
                ' starts the count again at 1, and any other answer leaves.
                retry_cnt = retry_cnt + 1
                If retry_cnt > 5 Then
                    ' The style adds YesNo (4) and OkCancel (1) to give 5, which is RetryCancel,
                    ' so the buttons are Retry and Cancel, matching the Retry test below.
                    yesno = MsgBox(I18N(12, "Database busy, could not save, try again?"), MsgBoxStyle.YesNo + MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
                    If yesno = MsgBoxResult.Retry Then
                        retry_cnt = 1
                    Else
                        Resume PROC_EXIT
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
                'UPGRADE_WARNING: Now has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                start_time = Now.ToOADate + ((3 * Rnd()) + 1) / 86400.0 'delay between 1 and 3 seconds
                'UPGRADE_WARNING: Now has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
                Do Until Now > System.DateTime.FromOADate(start_time)
                    ' The wait is a busy loop, and DoEvents keeps the form responsive while it
                    ' runs.
                    System.Windows.Forms.Application.DoEvents()
                Loop 
                Resume
            Case Else
                If Erl <> 100 Then
                    MsgBox(Err.Number & ControlChars.Cr & ErrorToString(), MsgBoxStyle.Critical, "setup_cscomborev")
                End If
        End Select
		Resume PROC_EXIT
		Resume
	End Sub
	
	
	Private Sub txtAccount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAccount.Enter
		select_text(txtAccount)
	End Sub
	
	'UPGRADE_WARNING: Event txtAccount.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub txtAccount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAccount.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Keys are upper-cased first; for example, 'c' becomes 'C' and is accepted, while 'a'
		' becomes 'A' and is rejected because the letter range starts at B.
		KeyAscii = Asc(UCase(Chr(KeyAscii)))
		If (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or (KeyAscii >= Asc("B") And KeyAscii <= Asc("F")) Or (KeyAscii = Keys.Back) Then
		Else
			KeyAscii = 0
		End If
		' The changed character is written back, so lowercase input appears in upper case, and
		' rejected keys become Chr(0) and are marked handled.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtAddr1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddr1.Enter
		select_text(txtAddr1)
	End Sub
	
	Private Sub txtAddr2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddr2.Enter
		select_text(txtAddr2)
	End Sub
	
	Private Sub txtBusiness_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBusiness.Enter
		select_text(txtBusiness)
	End Sub
	
	Private Sub txtCity_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCity.Enter
		select_text(txtCity)
	End Sub
	
	Private Sub txtFax_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFax.Enter
		select_text(txtFax)
	End Sub
	
	Private Sub txtfirstName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtfirstName.Enter
		select_text(txtfirstName)
	End Sub
	
	Private Sub txtLastName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLastName.Enter
		select_text(txtLastName)
	End Sub
	
	Private Sub txtnotes_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNotes.Enter
		On Error GoTo ERROR_HANDLER
		select_text(txtNotes)

PROC_EXIT: 

		Exit Sub

ERROR_HANDLER: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & ControlChars.Cr & ErrorToString(), MsgBoxStyle.Critical, "txtnotes_GotFocus")

		End Select
		Resume PROC_EXIT

	End Sub
	
	Private Sub txtnotes_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNotes.Leave

	End Sub
	
	Private Sub txtpanelphone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtpanelphone.Enter
		select_text(txtpanelphone)
	End Sub
	'UPGRADE_WARNING: Event txtpanelphone.KeyDown may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub txtpanelphone_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtpanelphone.KeyDown
		Dim bad_char As Short
		Dim KeyCode As Short = eventArgs.KeyCode
		' Modifier flags sit above the low 16 bits of KeyData, so Ctrl alone gives 2, Shift 1 and
		' Alt 4; Ctrl+Shift+V gives 3 and is not handled as a paste.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim char_code As Short
        Dim idx As Short
		Dim contents As String
		
		On Error GoTo ERROR_HANDLER
		If KeyCode = Asc("V") And Shift = 2 Then 'ctrl v
			contents = My.Computer.Clipboard.GetText
			If Len(contents) <> 0 Then
                ' Every clipboard character is checked against the same set the KeyPress filter
                ' allows, and the first character outside it stops the check.
                For idx = 1 To Len(contents)
                    char_code = Asc(Mid(contents, idx, 1))
                    Select Case char_code
                        Case Asc("0") To Asc("9"), Keys.Back, Asc(" "), Asc("*"), Asc("#"), Asc(",") : 'nothing (allowed chars)
                        Case Else
                            bad_char = True
                            Exit For
                    End Select
                Next idx
                ' A paste is all or nothing: either the whole clipboard text replaces the current
                ' selection or nothing is inserted.
                If Not bad_char Then
                    ' all chars are good
                    txtpanelphone.SelectedText = contents
                End If
            End If
		End If
PROC_EXIT: 
		
		Exit Sub
		
ERROR_HANDLER: 
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & ControlChars.Cr & ErrorToString(), MsgBoxStyle.Critical, "txtpanelphone_KeyDown")
        End Select
		Resume PROC_EXIT
		Resume
		
	End Sub
	
	Private Sub txtpanelphone_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtpanelphone.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			' Allowed characters are digits, backspace, space, '*', '#' and ','; anything else is
			' turned into Chr(0) and marked handled.
			Case Asc("0") To Asc("9"), Keys.Back, Asc(" "), Asc("*"), Asc("#"), Asc(",") : 'nothing (allowed chars)
			Case Else
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtReceiver_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReceiver.Enter
		select_text(txtReceiver)
	End Sub
	'UPGRADE_WARNING: Event txtReceiver.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub txtReceiver_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtReceiver.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Only the single quote is blocked, and every other key passes through unchanged.
		If KeyAscii = Asc("'") Then KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtState_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtState.Enter
		select_text(txtState)
	End Sub
	
	Private Sub txtUDF1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUDF1.Enter
		select_text(txtUDF1)
	End Sub
	
	Private Sub txtUDF2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUDF2.Enter
		select_text(txtUDF2)
	End Sub
	
	Private Sub txtVoicePhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtVoicePhone.Enter
		select_text(txtVoicePhone)
	End Sub
	
	Private Sub txtZip_Ext_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip_Ext.Enter
		select_text(txtZip_Ext)
	End Sub
	
	Private Sub txtZip_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip.Enter
		select_text(txtZip)
	End Sub
	
	''' <summary>
	''' The ODBC C type is chosen from the variant type of field_data: 1 (character), -15 (signed
	''' short), -16 (signed long) or 11 (timestamp); Double and Date share the timestamp path.
	''' </summary>
	Public Function ODBC_SQLBindCol(ByVal hstmt As Integer, ByVal Col As Short, ByRef field_data As Object, ByRef indicator As Integer) As Short
		Dim int_data As Short
		Dim long_data As Integer
		Dim ret As Short
		Dim ts As TIMESTAMP_STRUCT
		On Error GoTo ERROR_HANDLER
		Dim dbl_data As Double
		Dim err_ret As Integer
		' The array holds 257 bytes (0 to 256), and its upper bound of 256 is passed as the buffer
		' length.
		Dim str_buffer(256) As Byte
		
		Select Case VarType(field_data)
			Case VariantType.String
				ret = SQLBindCol(hstmt, Col, 1, str_buffer(0), UBound(str_buffer), indicator)
				' An indicator of -1 is the ODBC null marker, and it maps to an empty string or to
				' 0 depending on the type.
				If indicator = -1 Then
					field_data = ""
				Else
					field_data = BytesToString(str_buffer)
				End If
			Case VariantType.Short
				ret = SQLBindCol(hstmt, Col, -15, int_data, 2, indicator)
				If indicator = -1 Then
					int_data = 0
				End If
				field_data = int_data
			Case VariantType.Integer
				ret = SQLBindCol(hstmt, Col, -16, long_data, 4, indicator)
				If indicator = -1 Then
					long_data = 0
				End If
				field_data = long_data
			Case VariantType.Double, VariantType.Date
				ret = SQLBindCol(hstmt, Col, 11, ts, Len(ts), indicator)
				If indicator = -1 Then
					dbl_data = 0
				Else
					' DateSerial gives the whole day number, and TimeSerial's OLE date is only the
					' fraction of a day, so a value at 12:00:00 comes out as its day number plus
					' 0.5.
					dbl_data = DateSerial(ts.year_Renamed, ts.Month_Renamed, ts.Day_Renamed).ToOADate + TimeSerial(ts.hour_Renamed, ts.minute_Renamed, ts.second_Renamed).ToOADate
				End If
				field_data = dbl_data
			Case Else
				' An unsupported type sets indicator to -1 but leaves ret at 0, so no ODBC error
				' is reported for it.
				pseudoMsgBox(I18N(270, "Variable type not supported"), MsgBoxStyle.OkOnly, "", 1)
				indicator = -1
		End Select
		
		' Return codes 0 and 1 are ODBC success and success-with-info; any other code shows the
		' statement's error details.
		If Not (ret = 0) And Not (ret = 1) Then
			err_ret = odbc_showError(hstmt, "GetData")
		End If
		
PROC_EXIT: 
		' The ODBC return code is passed back, including after a trapped error, when ret holds
		' whatever value it last had.
		ODBC_SQLBindCol = ret
		Exit Function
		
ERROR_HANDLER: 
		Select Case Err.Number
			Case Else
				pseudoMsgBox(Err.Number & ControlChars.Cr & ErrorToString(), MsgBoxStyle.Critical, "odbc_getData", 1)
		End Select
		Resume PROC_EXIT
		Resume
	End Function
	
End Class
