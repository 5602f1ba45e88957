' These helpers keep the import-definition form's edit controls in step with the selected import
' source in the global gIS array. Routines that act on a selection map the list box's selected
' text back to a gIS entry by matching Description, so list order and array order need not agree.
' Delimiters_show copies a source's delimiter into the four radio buttons and the ASCII box. The
' click handler reacts to those buttons and marks the one-side record as changed, while
' Clear_Dirty_flags and Edit_enabled reset or enable the Save, Cancel and edit controls.
' Delete_import_source removes a source through objClsImport, then compacts gIS and gISCount. Each
' routine logs its entry and reports errors through LogTraceError and a message box.
Option Strict Off
Option Explicit On
Partial Friend Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form
	'- Data access/functions related to import sources is handled through
	'- The DBImportDefinition object
	'--------------------------------------------------------------------------------------

	Private Sub Clear_Dirty_flags()
		' On any error, control jumps to Err_Renamed, which logs the error and shows its number
		' and text, then resumes at Exit_Renamed so the exit trace still runs.
		On Error GoTo Err_Renamed
		Const cModuleName As String = "frmims->Clear_Dirty_flags"
		
		LogTraceInfo(0, cModuleName, "Function ENTRY")
		
		' Disabling Cancel and Save and zeroing both dirty counters marks the form as holding no
		' unsaved edits on either side.
		BtnCancel.Enabled = False
		BtnSave.Enabled = False
		Dirty_flag_OneSide = 0
		Dirty_flag_Manyside = 0
Exit_Renamed: 
		LogTraceInfo(0, cModuleName, "Function EXIT")
		Exit Sub
Err_Renamed: 
		LogTraceError(0, "Clear_Dirty_flags", Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Clear_Dirty_flags")
		End Select
		Resume Exit_Renamed
	End Sub
	
	Private Sub cmbDelimiter_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmbDelimiter_3.Click, _cmbDelimiter_2.Click, _cmbDelimiter_1.Click, _cmbDelimiter_0.Click
		Dim Element As Short
		Dim Import_source_ID As Integer
		Dim ctr As Short
		' Index comes from the button's Tag, so the Tags must carry 0 to 3 in the order
		' Delimiters_show uses: comma, tab, space, ASCII.
		Dim Index As Short = CInt(CType(eventSender, System.Windows.Forms.RadioButton).Tag)
		On Error GoTo Err_Renamed
		Const cModuleName As String = "frmims->cmbDelimiter_Click"

		LogTraceInfo(0, cModuleName, "Function ENTRY")

		'-gets index of selected source
		Element = lstImpSources.SelectedIndex
		' With no source selected there is nothing to edit, so the click is ignored before any
		' flag is set.
		If Element < 0 Then
			Exit Sub
		End If
		'-Compare Selected element with string held in lstImpSources
		Dim txtSelection As String = Compatibility.VB6.GetItemString(lstImpSources, Element)
		
		' Matching on Description finds the gIS entry behind the list text; if two entries share a
		' description, the last one wins because the loop never stops early.
		For ctr = LBound(gIS) To UBound(gIS)
			If gIS(ctr).Description = txtSelection Then
				Import_source_ID = gIS(ctr).Import_Source_ID
				Element = ctr
			End If
		Next ctr

		If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
			'If delimiter is ascii then user must enter file type name
            Dim ascii As Short = If(Index = 3, True, False)
			If ascii <> TxtAsciiValue.Enabled Then
				lblAscii.Enabled = ascii
				TxtAsciiValue.Enabled = ascii
			Else
				'Set to Same value - no change
			End If
		Else
			' When this runs for an unchecked ASCII button, its value is cleared so a stale code
			' is not carried over to another delimiter.
			If Index = 3 Then TxtAsciiValue.Text = ""
		End If
		' The delimiter is rebuilt from the controls after the ASCII box state is set, then the
		' one-side record is marked changed.
		FormDelimiter()
		Set_Dirty_flag_OneSide()
		
		' Only index 1, the tab option, leaves the default extension editable.
		If Index = 1 Then
			TxtDefaultExtension.Enabled = True
		Else
			TxtDefaultExtension.Enabled = False
		End If
		Exit Sub
Err_Renamed: 
		LogTraceError(0, "cmbDelimiter_Click", Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Delimiter_Click")
		End Select
	End Sub
	
	''' <summary>
	''' element is ByRef, so on return it holds the matched gIS index, not the list index passed in.
	''' </summary>
	Private Sub Delete_import_source(ByRef element As Short)
		Dim Import_source_ID, delete_elem As Short
		Dim msg As String
		Dim Field_count, l_elem As Short
		Dim rs As ADODB.Recordset
		Dim lSQL, sel_text As String
		Dim ImportSourceID As Integer
		
		On Error GoTo Err_Renamed
		Const cModuleName As String = "frmims->Delete_import_source"

		LogTraceInfo(0, cModuleName, "Function ENTRY")

		' The range check is made against the list index before it is remapped to a gIS index.
		If (element < 0 Or element > (gISCount - 1)) Or (gISCount = 0) Then Exit Sub
        
		' Dirty flags are cleared before the delete, so pending edits to the source being removed
		' are dropped.
		Call Clear_Dirty_flags()
		
		'-Get source that was selected when user clicked delete
		sel_text = Compatibility.VB6.GetItemString(lstImpSources, element)
		
		'-Find src id of selected source in the global var array
		For delete_elem = LBound(gIS) To UBound(gIS)
			If gIS(delete_elem).Description = sel_text Then
				ImportSourceID = gIS(delete_elem).Import_Source_ID
				element = delete_elem
			End If
		Next delete_elem
		
		'-Does this import source have matching fields defined for it
		lSQL = "SELECT Count(*) AS Field_count"
		lSQL = lSQL & " FROM Import_sources_Fields"
		lSQL = lSQL & " WHERE Import_sources_Fields.Import_source_ID=" & ImportSourceID
		LogTraceInfo(0, "frmims->Delete_import_source", "sql  = " & lSQL)
		rs = objDisRs.Execute(lSQL)

		Field_count = rs.Fields("Field_Count").Value
		rs.Close()
		
		' When fields are attached, the user must confirm; Cancel jumps to the exit and nothing is
		' deleted. An empty description is shown as a generic phrase.
		If Field_count > 0 Then
			If gIS(element).Description = "" Then
				msg = I18N(89, "This import source")
			Else
				msg = gIS(element).Description
			End If
			
			If MsgBox(I18N(90, "There are fields defined for ") & msg & "." & vbCr & I18N(91, " Delete Anyway ?"), MsgBoxStyle.OKCancel + MsgBoxStyle.Question, DOWNLOAD_CAPTION) = MsgBoxResult.Cancel Then
				GoTo Exit_Renamed
			End If
			
		End If
			
		objClsImport.Delete(ImportSourceID)

		' Each later entry shifts down one slot to close the gap. For example, with gISCount 5 and
		' element 1, entries 2 to 4 move to 1 to 3 and the count drops to 4. The last slot keeps
		' its old data but lies beyond gISCount.
		For l_elem = element To (gISCount - 2)
			gIS(l_elem).Import_Source_ID = gIS(l_elem + 1).Import_Source_ID
			gIS(l_elem).Description = gIS(l_elem + 1).Description
			gIS(l_elem).Default_file_extension = gIS(l_elem + 1).Default_file_extension
			gIS(l_elem).File_type = gIS(l_elem + 1).File_type
			gIS(l_elem).Delimiters = gIS(l_elem + 1).Delimiters
			gIS(l_elem).CR_between_records = gIS(l_elem + 1).CR_between_records
			gIS(l_elem).Default_receiver_group = gIS(l_elem + 1).Default_receiver_group
			gIS(l_elem).Allow_Override_receiver_group = gIS(l_elem + 1).Allow_Override_receiver_group
		Next l_elem
		gISCount = gISCount - 1
		
Exit_Renamed: 
		LogTraceInfo(0, cModuleName, "Function EXIT")
		Exit Sub
Err_Renamed: 
		LogTraceError(0, "Delete_import_source", Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Delete_import_source")
		End Select
		Resume Exit_Renamed
	End Sub
	
	Private Sub Delimiters_show()
		On Error GoTo Err_Renamed
		Const cModuleName As String = "frmims->Delimiters_show"

		LogTraceInfo(0, cModuleName, "Function ENTRY")

		' The one-character fixed string keeps only the first character of the stored delimiters,
		' and that character alone decides the radio button.
		Dim delim As New Compatibility.VB6.FixedLengthString(1)
		
		Dim Element As Short
		Dim Import_source_ID As Integer
		Dim ctr As Short
		
		'-gets index of selected source
		Element = lstImpSources.SelectedIndex
		If Element < 0 Then
			Exit Sub
		End If
		'-Compare Selected element with string held in lstImpSources
		Dim txtSelection As String = Compatibility.VB6.GetItemString(lstImpSources, Element)
		
		For ctr = LBound(gIS) To UBound(gIS)
			If gIS(ctr).Description = txtSelection Then
				Import_source_ID = gIS(ctr).Import_Source_ID
				Element = ctr
			End If
		Next ctr
		
		'-If no import sources defined then exit sub
		If gISCount = 0 Then Exit Sub

		If Element < LBound(gIS) Or Element > UBound(gIS) Then Exit Sub
			
			'-pick out delimiter string for import source
			delim.Value = gIS(Element).Delimiters
			
			' An empty delimiter string is shown as a comma.
			If Len(gIS(Element).Delimiters) = 0 Then
				delim.Value = ","
			End If
			
			TxtAsciiValue.Text = ""
			
			' Comma, tab and space map to buttons 0 to 2; any other character selects the ASCII
			' button and shows its character code, so a semicolon shows 59.
			Select Case delim.Value
				Case ","
					_cmbDelimiter_0.Checked = True
				Case vbTab
					_cmbDelimiter_1.Checked = True
				Case " " ' space
					_cmbDelimiter_2.Checked = True
				Case Else
					_cmbDelimiter_3.Checked = True
					TxtAsciiValue.Text = CStr(Asc(delim.Value))
			End Select
Exit_Renamed: 
		LogTraceInfo(0, cModuleName, "Function EXIT")
		' Ignore_changes is reset on the normal and error paths that reach this label; the early
		' returns above leave it unchanged.
		Ignore_changes = 0
		Exit Sub
Err_Renamed: 
		LogTraceError(0, "Delimiters_show", Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Delimiters_show")
		End Select
		Resume Exit_Renamed
	End Sub
	
	Private Sub Edit_enabled(ByRef v As Short)
		Dim ctr As Short
		Dim btn As System.Windows.Forms.RadioButton
		Dim bChecked As Short
		
		On Error GoTo Err_Renamed
		Const cModuleName As String = "frmims->Edit_enabled"
		
		LogTraceInfo(0, cModuleName, "Function ENTRY")
		' vv is -1 when v is nonzero and 0 otherwise. A zero v also clears all four delimiter
		' buttons and the ASCII value.
		Dim vv As Short = v <> 0
		If Not vv Then
			'-If no import sources defined
			_cmbDelimiter_0.Checked = False
			_cmbDelimiter_1.Checked = False
			_cmbDelimiter_2.Checked = False
			_cmbDelimiter_3.Checked = False
			TxtAsciiValue.Text = ""
		End If
		
		' Edit and Delete additionally depend on mEdit_definitions, combined with vv through And.
		BtnEdit.Enabled = vv And mEdit_definitions
		BtnDelete.Enabled = vv And mEdit_definitions
		TxtDefaultExtension.Enabled = vv
		BtnImport.Enabled = vv
		' In disk export mode the Test button is left as it is.
		If g_nExportMode <> ExportMethod.e_export_method_disk Then
			BtnTest.Enabled = vv
		End If
		BtnCancel.Enabled = vv
		BtnSave.Enabled = vv
		
		_cmbDelimiter_0.Enabled = vv
		_cmbDelimiter_1.Enabled = vv
		_cmbDelimiter_2.Enabled = vv
		_cmbDelimiter_3.Enabled = vv
		
		btn = New System.Windows.Forms.RadioButton
		' When enabling, if no delimiter button is checked, comma is checked as the default so one
		' option is always selected.
		If vv Then
			For ctr = 0 To 3
				Select Case ctr
					Case 0
						btn = _cmbDelimiter_0
					Case 1
						btn = _cmbDelimiter_1
					Case 2
						btn = _cmbDelimiter_2
					Case 3
						btn = _cmbDelimiter_3
				End Select
                If btn.Checked Then
                    bChecked = True
                Else
                    bChecked = False
                End If
                If bChecked Then Exit For
            Next ctr
            If Not bChecked Then _cmbDelimiter_0.Checked = True
        End If
		TxtDefaultExtension.Refresh()
		
Exit_Renamed: 
		LogTraceInfo(0, cModuleName, "Function EXIT")
		Exit Sub
Err_Renamed: 
		LogTraceError(0, "Edit_enabled", Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Edit_enabled")
		End Select
		Resume Exit_Renamed
	End Sub
	
	Private Function Find_field_description(ByRef Field_ID As Integer) As String
		Dim i As Short
		On Error GoTo Err_Renamed
		Const cModuleName As String = "frmims->Find_field_description"

		LogTraceInfo(0, cModuleName, "Function ENTRY")

		' A linear search of import_fields by Field_ID that returns an empty string when no field
		' matches.
		Find_field_description = ""
		
		For i = LBound(import_fields) To UBound(import_fields)
			If import_fields(i).Field_ID = Field_ID Then
				Find_field_description = import_fields(i).Description
				Exit For
			End If
		Next i
Exit_Renamed: 
		LogTraceInfo(0, cModuleName, "Function EXIT")
		Exit Function
Err_Renamed: 
		LogTraceError(0, "Find_field_description", Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Find_field_description")
		End Select
		Resume Exit_Renamed
	End Function
	
	Private Function Find_receiver_group_field_ID() As Integer
		Dim i As Short
		On Error GoTo Err_Renamed
		Const cModuleName As String = "frmims->Find_receiver_group_field_ID"
		
		LogTraceInfo(0, cModuleName, "Function ENTRY")
		
		' Returns the Field_ID of the first import field whose Jet_field_name is RECEIVER_GROUP in
		' any letter case, or 0 if none is found.
		Find_receiver_group_field_ID = 0
		
		For i = LBound(import_fields) To UBound(import_fields)
			If UCase(import_fields(i).Jet_field_name) = "RECEIVER_GROUP" Then
				Find_receiver_group_field_ID = import_fields(i).Field_ID
				Exit For
			End If
		Next i
Exit_Renamed: 
		LogTraceInfo(0, cModuleName, "Function EXIT")
		Exit Function
Err_Renamed: 
		LogTraceError(0, "Find_receiver_group_field_ID", Err.Description, Err.Number)
		Select Case Err.Number
			Case Else
				MsgBox(CStr(Err.Number) & vbCr & ErrorToString, MsgBoxStyle.Critical, "Find_receiver_group_field_ID")
		End Select
		Resume Exit_Renamed
	End Function
End Class
