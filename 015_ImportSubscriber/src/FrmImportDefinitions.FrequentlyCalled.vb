Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.ComponentModel
Partial Friend Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form

#Region "Frequently called functions"
	'=========================================================================================
	Private Sub Save_data_if_necessary(ByVal Import_Source_ID As Integer, Optional ByVal index As Integer = -1)
		'=========================================================================================
		' PURPOSE:	Save data to database.
		' PARAMETERS:	Import_Source_ID - Import source to save.  If 0, nothing is written
		'                   to the database.
		'           index - If specified, the import source in gIS() we are dealing with.
		' RETURNS:	Nothing
		' UPDATED HISTORY:
		'	Date		Reason
		' 	6/12/01		Save changes to DB and gIS.fields().
		'                   Updated to work with new global variables and functions.
		'	9/18/01		Extract the schema information from the interface and save
		'	12/11/02	V2.0
		'                   Added delimited format checking
		'	7/15/04		UTS 116.  Save value for gIS.File_type.
		'=========================================================================================
		On Error GoTo ErrorHandler

		' vFileType stays 0 when no format option is checked. Both export-mode branches store 0
		' for the first format.
		Dim vFileType As Short

		LogTraceInfo(0, "frmims->Save_data_if_necessary", "Function ENTRY")

		If _optFormat_0.Checked Then
			If g_nExportMode = 0 Then
				vFileType = 0
			Else
				vFileType = 0
			End If
		ElseIf _optFormat_1.Checked Then
			vFileType = eImpFileTypes.IMP_DELIMITED
		ElseIf _optFormat_2.Checked Then
			vFileType = 101
		End If

		' With no index passed, the list selection is used. If nothing is selected the index is
		' -1, and neither gIS nor the database is touched.
		If index < 0 Then index = lstImpSources.SelectedIndex
		' Out-of-range indexes are ignored silently, so the form values are dropped rather than
		' written to the wrong entry.
		If index >= 0 And index <= UBound(gIS) Then
			With gIS(index)
				.File_type = vFileType

				' The delimiter is rebuilt from the delimiter controls only when it is empty.
				' Otherwise the value built by the last FormDelimiter call is kept.
				If m_strDelimiter = VB.vbNullString Then FormDelimiter()
				.Delimiters = m_strDelimiter
				' While the checkbox is disabled, the stored override setting is left as it was,
				' not reset from the control.
				If ChkAllowOverride.Enabled Then .Allow_Override_receiver_group = ChkAllowOverride.CheckState

				.Default_receiver_group = TxtReceiverGroup.Text
				.Default_file_extension = TxtDefaultExtension.Text

				' In export mode -1, CR_between_records is forced to -1 whatever the checkbox
				' shows.
				If g_nExportMode = -1 Then
					.CR_between_records = -1
				Else
					.CR_between_records = ChkCRBetweenRecords.CheckState
				End If
			End With

			' decide whether to save to disk now
			If Import_Source_ID <> 0 Then
				' Import_Source_ID 0 only updates gIS in memory. The dirty flags are left set, so
				' a later call with a real ID still writes the changes. The source row and its
				' field list are saved separately, each only when its own flag is set.
				If Dirty_flag_OneSide Then
					Say_saving_changes()
					Import_sources_data_save(Import_Source_ID, index)
				End If

				If Dirty_flag_Manyside Then
					Say_saving_changes()
					Import_sources_fields_data_save(Import_Source_ID)
				End If

				' Flags are cleared only after both saves return. If a save raises, the handler
				' resumes at NormalExit, so the flags stay set and the next save tries again.
				Clear_Dirty_flags()
				Say_nothing()
			End If
		End If

NormalExit:
		LogTraceInfo(0, "frmims->Save_data_if_necessary", "Function EXIT")
		Exit Sub

ErrorHandler:
		' Every error is logged and then shown. The sub never raises to its caller.
		LogTraceError(0, "Save_data_if_necessary", VB.Err.Description, VB.Err.Number)
		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Save_data_if_necessary")
		End Select
		Resume NormalExit
	End Sub

	'=========================================================================================
	Private Sub Say_loading_data()
		'=========================================================================================
		' PURPOSE:	Display message.
		' PARAMETERS:	
		' RETURNS:	Nothing
		' UPDATED HISTORY:
		'	Date		Reason
		' 	8/16/01		New procedure.
		'=========================================================================================

		On Error GoTo ErrorHandler

		LogTraceInfo(0, "frmims->Say_loading_data", "Function ENTRY")

		' Refresh paints the label at once, because the work that follows runs on the UI thread
		' before the form can repaint. The message is black here and red while saving.
		LblWait.Text = Internationalization.I18N(101, "Loading Data, Please Wait.")

		LblWait.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB_BLACK)
		LblWait.Visible = True
		LblWait.Refresh()

NormalExit:
		LogTraceInfo(0, "frmims->Say_loading_data", "Function EXIT")
		Exit Sub

ErrorHandler:
		LogTraceError(0, "Say_loading_data", VB.Err.Description, VB.Err.Number)
		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Say_loading_data")
		End Select

		Resume NormalExit


	End Sub

	'=========================================================================================
	Private Sub Say_nothing()
		'=========================================================================================
		' PURPOSE:	Clear messages.
		' PARAMETERS:	
		' RETURNS:	Nothing
		' UPDATED HISTORY:
		'	Date		Reason
		' 	8/16/01		New procedure.
		'=========================================================================================

		On Error GoTo ErrorHandler

		' Refresh is only called when the label is actually hidden, so calling this repeatedly
		' costs nothing.
		If LblWait.Visible Then
			LblWait.Visible = False
			LblWait.Refresh()
		End If

NormalExit:

		Exit Sub

ErrorHandler:

		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Say_nothing")
		End Select

		Resume NormalExit


	End Sub

	'=========================================================================================
	Private Sub Say_saving_changes()
		'=========================================================================================
		' PURPOSE:	Display message.
		' PARAMETERS:	
		' RETURNS:	Nothing
		' UPDATED HISTORY:
		'	Date		Reason
		' 	8/17/01		New procedure.
		'=========================================================================================

		On Error GoTo ErrorHandler

		LblWait.Text = Internationalization.I18N(102, "Saving Changes, Please Wait.")
		LblWait.ForeColor = System.Drawing.ColorTranslator.FromOle(RGB_RED)
		LblWait.Visible = True
		LblWait.Refresh()

NormalExit:

		Exit Sub

ErrorHandler:
		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Say_saving_changes")
		End Select

		Resume NormalExit


	End Sub

	'=========================================================================================
	Private Sub Set_Dirty_flag_ManySide()
		'=========================================================================================
		' PURPOSE:	Tell the edit subroutines that data has been changed
		'   				and must be saved prior to moving on.
		' PARAMETERS:	
		' RETURNS:	Nothing
		' UPDATED HISTORY:
		'	Date		Reason
		' 	8/16/01		New procedure.
		'=========================================================================================
		On Error GoTo ErrorHandler


		' quit if not ready
		If Ignore_changes Then Exit Sub

		' Enabling BtnSave is what marks the form as unsaved: lstImpSources_SelectedIndexChanged
		' tests BtnSave.Enabled before asking to save. While Ignore_changes is set, neither the
		' buttons nor the flag change.
		BtnCancel.Enabled = True
		BtnSave.Enabled = True
		Dirty_flag_Manyside = True

NormalExit:

		Exit Sub

ErrorHandler:
		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Set_Dirty_flag_ManySide")
		End Select

		Resume NormalExit


	End Sub

	'=========================================================================================
	Private Sub Set_Dirty_flag_OneSide()
		'=========================================================================================
		' PURPOSE:	Tell the edit subroutines that data has been changed
		'   				and must be saved prior to moving on.
		' PARAMETERS:	
		' RETURNS:	Nothing
		' UPDATED HISTORY:
		'	Date		Reason
		' 	8/16/01		New procedure.
		'=========================================================================================
		On Error GoTo ErrorHandler


		' quit if not ready
		If Ignore_changes Then Exit Sub

		' Same rule as the many-side flag. This one covers the import source row itself, not its
		' field list.
		BtnCancel.Enabled = True
		BtnSave.Enabled = True
		Dirty_flag_OneSide = True


NormalExit:

		Exit Sub

ErrorHandler:

		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Set_Dirty_flag_OneSide")
		End Select

		Resume NormalExit


	End Sub

	'=========================================================================================
	Private Sub Set_help_tags()
		'=========================================================================================
		' PURPOSE:	Assign the help tags.
		' PARAMETERS:	
		' RETURNS:	Nothing
		' UPDATED HISTORY:
		'	Date		Reason
		' 	8/10/01		New procedure.
		'	3/6/02		Changed chub to IRD
		' 	6/11/02		Removed Daily button and related functionality
		'	6/25/02		Changed text
		'   2/24/05     UTS 208 - Change from Modify to Edit
		'=========================================================================================

		On Error GoTo ErrorHandler

		' Each tag gets "|text|" appended to whatever it already holds. Calling this twice
		' duplicates every text. BtnAdd and BtnEdit receive two texts each.
		BtnAdd.Tag = BtnAdd.Tag & "|" & Internationalization.I18N(103, "Add a new import source description.") & "|"
		BtnEdit.Tag = BtnEdit.Tag & "|" & Internationalization.I18N(104, "Edit the currently selected import source description.") & "|"
		BtnAdd.Tag = BtnAdd.Tag & "|" & Internationalization.I18N(105, "Add a description for a new import source definition.") & "|"
		BtnEdit.Tag = BtnEdit.Tag & "|" & Internationalization.I18N(106, "Edit the description of the currently selected import source definition.") & "|"
		BtnDelete.Tag = BtnDelete.Tag & "|" & Internationalization.I18N(107, "Delete one or more import sources.") & "|"
		BtnClear.Tag = BtnClear.Tag & "|" & Internationalization.I18N(108, "Clear the current multiple import source selection.") & "|"
		BtnImport.Tag = BtnImport.Tag & "|" & Internationalization.I18N(109, "Import subscribers from a file.") & "|"
		BtnCancel.Tag = BtnCancel.Tag & "|" & Internationalization.I18N(110, "Restore previous values for this import source.") & "|"
		BtnSave.Tag = BtnSave.Tag & "|" & Internationalization.I18N(111, "Save values for this import source.") & "|"
		BtnTest.Tag = BtnTest.Tag & "|" & Internationalization.I18N(112, "Test current import definition against a real file.") & "|"
		LstImportFields.Tag = LstImportFields.Tag & "|" & Internationalization.I18N(113, "All available import fields.") & "|"
		LstSelectedFields.Tag = LstSelectedFields.Tag & "|" & Internationalization.I18N(114, "The selected fields for this import source.") & "|"
		' Both move buttons share text 115.
		Button1.Tag = Button1.Tag & "|" & Internationalization.I18N(115, "Move the current selected field.") & "|"
		Button2.Tag = Button2.Tag & "|" & Internationalization.I18N(115, "Move the current selected field.") & "|"
		_btnInsert_1.Tag = _btnInsert_1.Tag & "|" & Internationalization.I18N(116, "Append the selected available field to the fields selection.") & "|"
		_btnInsert_0.Tag = _btnInsert_0.Tag & "|" & Internationalization.I18N(117, "Insert the selected available field into the fields selection.") & "|"
		BtnRemove.Tag = BtnRemove.Tag & "|" & Internationalization.I18N(118, "Remove the selected field from the fields selection.") & "|"
		BtnRemoveAll.Tag = BtnRemoveAll.Tag & "|" & Internationalization.I18N(119, "Remove all fields from the fields selection.") & "|"
		TxtReceiverGroup.Tag = TxtReceiverGroup.Tag & "|" & Internationalization.I18N(120, "The receiver group to be used for all subscribers in this import source.  (If blank, choose in selected fields)") & "|"
		ChkAllowOverride.Tag = ChkAllowOverride.Tag & "|" & Internationalization.I18N(121, "Allow the receiver group to be overridden at import time.") & "|"
		TxtDefaultExtension.Tag = TxtDefaultExtension.Tag & "|" & Internationalization.I18N(122, "Enter the default filename extension for this import source.") & "|"
		BtnClose.Tag = BtnClose.Tag & "|" & Internationalization.I18N(123, "Close Import Source Definitions.") & "|"
		ChkCRBetweenRecords.Tag = ChkCRBetweenRecords.Tag & "|" & Internationalization.I18N(124, "Indicates whether there is a carriage return between fixed length records..") & "|"
		TxtAsciiValue.Tag = TxtAsciiValue.Tag & "|" & Internationalization.I18N(110, "Enter the Ascii value to use as a delimiter.") & "|"
NormalExit:

		Exit Sub

ErrorHandler:

		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Set_help_tags")
		End Select

		Resume NormalExit


	End Sub

	'=========================================================================================
	Private Sub Show_import_source_fields_delimited(ByVal Import_Source_ID As Integer, ByVal File_type As Short)
		'=========================================================================================
		' PURPOSE:	Display current import source details.
		' PARAMETERS:	Import_Source_ID - ID to lookup.
		'           File_type - Type of file.
		' RETURNS:	Nothing
		'
		' UPDATED HISTORY:
		'	Date		Reason
		' 	8/9/01		Ported from the 2.0 version.  Expected changes
		'                   to the schema may or may not be considered.
		'=========================================================================================

		On Error GoTo ErrorHandler

		Dim Passed_Field_ID As Integer
		Dim Passed_Field_Length As Integer
		Dim Index As Short
		Dim i As Short
		Dim J As Integer
		Dim RS As ADODB.Recordset
		Dim bAvailable As Short
		Dim lIndex As Integer

		' Both lists are cleared first. For Import_Source_ID 0 only the available-fields list is
		' refilled, so the selected list stays empty.
		LstImportFields.Items.Clear()
		LstSelectedFields.Items.Clear()

		If Import_Source_ID Then
			RS = objClsImport.AllFields(Import_Source_ID)

			Do While Not RS.EOF

				' Rows with a null Field_ID are skipped and never reach the selected list.
				If Not IsDBNull(RS.Fields("Field_ID").Value) Then
					Passed_Field_ID = RS.Fields("Field_ID").Value
					' Use default field length if the field is already selected
					' but its field.IS_Field_Length is NULL.  This is the case
					' for PK and other non-3030 import sources.
					If IsDBNull(RS.Fields("field_length").Value) Then
						Passed_Field_Length = DEFAULT_FIELD_LENGTH
					Else
						Passed_Field_Length = RS.Fields("field_length").Value
					End If
					' The fixed-length layout is the description, 40 spaces, then "[length]". The
					' delimited layout pads the length to at least two characters: length 5 for
					' "City" gives "[ 5] City", and 120 gives "[120] City".
					If File_type <> eImpFileTypes.IMP_DELIMITED Then
						lIndex = LstSelectedFields.Items.Add(import_fields(Passed_Field_ID).Description & Space(40) & "[" & Passed_Field_Length & "]")
					Else
						lIndex = LstSelectedFields.Items.Add("[" & VB6.Format(Passed_Field_Length, "@@") & "] " & import_fields(Passed_Field_ID).Description)
					End If

					' The item data carries the Field_ID. The scan below matches on it to keep
					' selected fields out of the available list.
					VB6.SetItemData(LstSelectedFields, lIndex, import_fields(Passed_Field_ID).Field_ID)
				End If

				RS.MoveNext()
			Loop
		End If

		' also display fields that were not chosen for this ID


		For Index = LBound(import_fields) + 1 To UBound(import_fields)
			'30863 - get the list of fields that has not been selected
			bAvailable = -1

			' A linear scan per field, so the cost grows with available fields times selected
			' fields.
			For i = 0 To LstSelectedFields.Items.Count - 1
				If import_fields(Index).Field_ID = VB6.GetItemData(LstSelectedFields, i) Then
					bAvailable = False
					Exit For
				End If
			Next i
			' 32793 If Receiver Group has static value, hide it from the import source
			If bAvailable Then
				' This depends on TxtReceiverGroup.Text at call time, so the receiver group text
				' must be filled before this sub runs.
				If import_fields(Index).Field_ID = 15 Then
					If Len(TxtReceiverGroup.Text) > LENGTHOF_EMPTY Then bAvailable = False
				End If
			End If
			' 32703 - Hide the Customer Number from the list for PAC subscribers.
			If m_bIsPAC And (import_fields(Index).Field_ID = 9 Or import_fields(Index).Field_ID = 11) Then bAvailable = False

			If bAvailable Then
				J = LstImportFields.Items.Add(import_fields(Index).Description)
				VB6.SetItemData(LstImportFields, J, import_fields(Index).Field_ID)
			End If
		Next Index

' The normal path and the error path both end here. First-item selection and the button update
' always run.
NormalExit:

		If Not RS Is Nothing Then
			Dim rsOpen As ADODB.Recordset = RS
			RS = Nothing
			If rsOpen.State = ADODB.ObjectStateEnum.adStateOpen Then rsOpen.Close()
		End If

		If LstImportFields.Items.Count > LENGTHOF_EMPTY Then LstImportFields.SelectedIndex = 0


		Update_field_button_status()

		Exit Sub

ErrorHandler:

		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Show_import_source_fields_delimited")
		End Select

		Resume NormalExit


	End Sub

	'=========================================================================================
	Private Sub lstImpSources_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstImpSources.Enter
		'=========================================================================================
		' PURPOSE:	Set the default button when entering the combo box.  For some
		'  				reason, the button choice remembers whatever was the last thing
		'  				clicked instead of where we left it.
		' PARAMETERS:	Ignored.
		' RETURNS:	Nothing
		'
		'   2/24/99 - UTS 208 - User now performs edit of currently selected import source definition.
		' UPDATED HISTORY:
		'	Date		Reason
		' 	8/9/2001	Ported version 2 code.
		'============================================================================
		On Error GoTo ErrorHandler

		Dim Import_Source_ID As Integer
		Dim Index, i As Short
		Dim sImportDescription As String

		' The list index is mapped to a gIS index by matching descriptions. With duplicate
		' descriptions the last match wins. With no match, Index keeps the list index.
		Index = lstImpSources.SelectedIndex
		If Index < 0 Then Exit Sub

		' Translate ListIndex into ImportDescription
		sImportDescription = VB6.GetItemString(lstImpSources, Index)

		' Get correct Import_Source_ID from ImportDescription
		For i = LBound(gIS) To UBound(gIS)
			If gIS(i).Description = sImportDescription Then
				Import_Source_ID = gIS(i).Import_Source_ID
				Index = i
			End If
		Next i

		' Enter makes Add the default button when there are no sources or the index is outside
		' gIS. Otherwise Edit is the default.
		If gISCount = 0 Then
			VB6.SetDefault(BtnAdd, True)
		Else
			If Index < LBound(gIS) Or Index > UBound(gIS) Then
				VB6.SetDefault(BtnAdd, True)
			Else
				VB6.SetDefault(BtnEdit, True)
			End If
		End If

NormalExit:

		Exit Sub

ErrorHandler:
		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "TblImport_sources_GotFocus")
		End Select

		Resume NormalExit

	End Sub

	'************************************************************
	Private Sub lstImpSources_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstImpSources.SelectedIndexChanged
		On Error GoTo ErrorHandler

		Dim Import_Source_ID As Integer
		Dim Index, i As Short
		Dim sImportDescription As String
		Dim ans As Short

		' The same description-to-gIS mapping as lstImpSources_Enter.
		Index = lstImpSources.SelectedIndex
		If Index < 0 Then Exit Sub

		' Translate ListIndex into ImportDescription
		sImportDescription = VB6.GetItemString(lstImpSources, Index)

		' Get correct Import_Source_ID from ImportDescription
		For i = LBound(gIS) To UBound(gIS)
			If gIS(i).Description = sImportDescription Then
				Import_Source_ID = gIS(i).Import_Source_ID
				Index = i
			End If
		Next i

		If Index < 0 Then Exit Sub

		blnClear = False
		TxtReceiverGroup.Enabled = True

		' By the time this runs the selection has already moved. The save therefore uses
		' Last_Import_source_ID and lPrevIndex, which still describe the previously selected
		' source.
		If BtnSave.Enabled Then
			ans = MsgBox(Internationalization.I18N(130, "Do you want to save the Changes?"), MsgBoxStyle.YesNo, DOWNLOAD_CAPTION)

			' Answering No discards the pending changes and repopulates, then returns before
			' lPrevIndex and Last_Import_source_ID are updated.
			If ans <> MsgBoxResult.Yes Then
				Ignore_changes = False
				Clear_Dirty_flags()
				Populate_source_details()
				Exit Sub
			Else
				Save_data_if_necessary(IMPORT.Last_Import_source_ID, lPrevIndex)
			End If

		End If

		Import_Source_ID = gIS(Index).Import_Source_ID
		Populate_source_details()
		If LstSelectedFields.Items.Count > LENGTHOF_EMPTY Then
			BtnTest.Enabled = TRISTATE_TRUE
		Else
			BtnTest.Enabled = TRISTATE_FALSE
		End If

		' Turning the timer off and back on restarts its interval. While mDataControl is set,
		' neither the timer nor Last_Import_source_ID is touched.
		If Not mDataControl Then
			TimerPopulateSourceDetails.Enabled = False
			If gISCount = 0 Then
				IMPORT.Last_Import_source_ID = 0
			Else
				If Index >= LBound(gIS) And Index <= UBound(gIS) Then
					'29354 - reset last import source id to the current import source id
					IMPORT.Last_Import_source_ID = gIS(Index).Import_Source_ID
				Else
					IMPORT.Last_Import_source_ID = 0
				End If
			End If
			TimerPopulateSourceDetails.Enabled = True
		End If
		' Recorded last, so the next selection change can save this source under the right index.
		lPrevIndex = lstImpSources.SelectedIndex

NormalExit:
		Exit Sub
ErrorHandler:

		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "lstImpSources_Click")
		End Select

		Resume NormalExit

	End Sub

	'=========================================================================================
	Private Sub TxtAsciiValue_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtAsciiValue.TextChanged
		'===============================================================
		' DESCRIPTION:	   Called to verify the ASCII value is valid
		' ARGUMENTS:	   None
		' RETURN VALUES:   None
		' UPDATED HISTORY:
		' 	Date	     Reason
		'     7/1/02      New Function

		On Error GoTo ErrorHandler

		' FormDelimiter runs before the fourth delimiter option is checked below.
		FormDelimiter()
		Set_Dirty_flag_OneSide()

		' A non-numeric entry makes CInt raise, and the handler shows a message box. A numeric
		' entry such as 65 shows "A" beside the box.
		If VB.Len(TxtAsciiValue.Text) = LENGTHOF_EMPTY Then
			lblAsciiValue.Text = ""
		Else
			' Typing any value selects the fourth delimiter option.
			_cmbDelimiter_3.Checked = True
			lblAsciiValue.Text = VB.Chr(CInt(TxtAsciiValue.Text))
		End If

NormalExit:

		Exit Sub

ErrorHandler:

		Select Case VB.Err.Number
			Case Else
				MsgBox(VB.Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "TxtAsciiValue_Change")
		End Select

		Resume NormalExit


	End Sub

#End Region

End Class
