' Switches the panel between named views and builds recordsets that describe value changes and
' history for display. ViewData maps a view name to a stored field, loads or restores the panel
' data object mE2_current, decodes it against a cached feature list into the caller's recordset
' and raises NewDecode. A per-instance edit snapshot kept between calls lets the edit view be
' restored after another view was shown. ViewChangesADO compares two stored fields, filters the
' differences and passes them to TranslatedChange for display text; TranslatedHistory does the
' same for history rows, and both use ParseExtraDescription for indexed labels.
Option Strict Off
Option Explicit On

Imports ADODB
Imports PTServerDNET
Imports E2Utility
Imports CompassUtil
Imports System.Math
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class clsPanel
	
	'------------------------------------------------------------
	
	'global current panel
	
	'global upload panel
	
	
	Public Function ViewData(ByRef NewView As String, ByRef recPanelvalues As ADODB.Recordset) As Short
		
		' Static local, so it keeps the last edit-view snapshot between calls on the same
		' instance; it is filled when leaving EDIT and read back when EDIT is requested again.
		Static mtemp_currentE2 As E2Utility.clsE2
		
		Dim ErrNumber As Integer
		
		' Declared Short but assigned True, so a change is stored as -1; the later "Or" tests rely
		' on any non-zero value.
		Dim iStateChanged As Short ' iStateChanged = -1 means state changed due to reaonls not d/b state changes.
		Dim rc As Short
		Dim strCurrentView As String
		Dim variable As String
		Dim newviewE2 As E2Utility.clsE2
		Dim NewDecode As Boolean
		
		
		On Error GoTo ErrHandler
		Dim NewDetected As Boolean
		
		' View names are compared upper-cased, so "saved" and "SAVED" take the same path.
		strCurrentView = UCase(NewView)
		
		' "NEW" gives the caller an empty recordset and loads the SAVED data. Clearing
		' mCurrentView makes the EDIT snapshot step below skip, because the current view no longer
		' reads "EDIT".
		If strCurrentView = "NEW" Then
			NewDetected = True
			recPanelvalues = New ADODB.Recordset
			strCurrentView = "SAVED"
			mCurrentView = ""
			
		End If
		
		' A result of -1 means the view name resolved to a field name in variable.
		rc = ViewToE2Field(strCurrentView, variable)
		
		If rc <> -1 Then
			' Leaving before ViewData is assigned makes the function return 0 for an unresolved
			' view.
			Exit Function
		End If
		
		Select Case strCurrentView ' current view
			Case "EDIT", "DEFAULT"
				' making screen visible updates current screen
				iStateChanged = True
			' These views load stored data; only a non-empty data array counts as a state change.
			Case "SAVED", "UPLOAD", "DOS"
				
				
				If NewDetected Then
					' The second argument differs only for the NEW case.
					newviewE2 = get_e2Data(variable, 1)
				Else
					newviewE2 = get_e2Data(variable, False)
				End If
				
				
				
				If array_length(newviewE2.e2_data) Then
					iStateChanged = True
					
					' An upload is also copied into mE2_upload, and mE2_current is reinitialised
					' from it, so rc now holds the Initialize result.
					If strCurrentView = "UPLOAD" Then
						mE2_upload.AllData = newviewE2.AllData
						rc = mE2_current.Initialize(0, 2, mE2_upload)
						
					End If
				Else
					' With NEW and no saved data, NewDecode still forces a decode so the caller
					' gets panel values built from whatever mE2_current holds.
					If NewDetected = True Then
						NewDecode = True
					End If
				End If
				
		End Select
		
		' Always refresh current screen prior to leaving
		
		If iStateChanged Or NewDecode Then
			Dim oPanelValues As E2Utility.clsE2.E2Props
			
			' When the view being left is EDIT, the caller's values are written back through
			' create and a copy of mE2_current is stored in the static snapshot before mE2_current
			' is replaced.
			If mCurrentView = "EDIT" Then
				rc = create(recPanelvalues, 0)
				
				If rc Then MsgBox(I18N(21, "Error creating E2"), MsgBoxStyle.Critical, "view_data")
				' If we haven't created mtemp_currentE2, then create it now
				If mtemp_currentE2 Is Nothing Then
					mtemp_currentE2 = New E2Utility.clsE2
				End If
				
				oPanelValues = mE2_current.AllData
				mtemp_currentE2.AllData = oPanelValues
				
			End If
			Select Case strCurrentView ' current view
				' Restores the snapshot taken when EDIT was last left; without one the current
				' data stays and the user is told.
				Case "EDIT"
					If Not mtemp_currentE2 Is Nothing Then
						oPanelValues = mtemp_currentE2.AllData
						mE2_current.AllData = oPanelValues
					Else
						MsgBox(I18N(22, "Current Edit is not available."))
					End If
					
				' Rebuilds mE2_current with default values; a non-zero rc goes to the error
				' handler through the raised error.
				Case "DEFAULT"
					rc = makeDefaultedE2(mE2_current)
					If rc Then
						Err.Raise(813)
					End If
					ErrNumber = PT.E2_Length
					
				Case "UPLOAD", "SAVED", "DOS"
					If iStateChanged Or NewDecode Then
						' The loaded data object itself becomes current, so later edits act on
						' newviewE2.
						mE2_current = newviewE2
					End If
			End Select
			
			If iStateChanged = False And NewDetected = False Then
				strCurrentView = "EDIT"
				rc = 128
			Else
				' After NEW the panel is treated as being edited, so the next view change
				' snapshots it.
				If NewDetected Then
					mCurrentView = "EDIT"
				Else
					mCurrentView = strCurrentView
				End If
				
				' The feature list is fetched once with PT.panelFeatures(0) and cached for later
				' decodes on this instance.
				If mRecPanelFeatures Is Nothing Then
					mRecPanelFeatures = New ADODB.Recordset
					mRecPanelFeatures = PT.panelFeatures(0)
				End If
				
				
				' The decoded values replace the caller's recordset through the ByRef parameter.
				recPanelvalues = mE2_current.decode(mRecPanelFeatures)
				If NewDetected = True Then
					adjustPanelValues(recPanelvalues)
				End If
				
				' Raised on every successful decode, including NEW.
				RaiseEvent NewDecode()
			End If
			
		Else
			' 128 is returned when nothing changed and nothing was decoded. Otherwise the result
			' is the last rc: -1 for SAVED or DOS, the Initialize result for UPLOAD, and the
			' create or makeDefaultedE2 result where those ran.
			rc = 128
		End If
		
		
ExitHere: 
		ViewData = rc
		Exit Function
		
ErrHandler: 
		' Every error is raised again with its own number, source and description, so callers see
		' the original failure.
		Select Case Err.Number
			
			Case Else
				Err.Raise(Err.Number, Err.Source, Err.Description)
				Resume ExitHere
				Resume
		End Select
	End Function
	
	''' <summary>
	''' Returns an unopened, disconnected recordset schema; callers must Open it before adding rows.
	''' </summary>
	Private Function ExpandPanelValuesRecordset() As ADODB.Recordset
		Dim results As New ADODB.Recordset
		With results
			.Fields.Append("gfid", DataTypeEnum.adInteger)
			.Fields.Append("repeat count", DataTypeEnum.adInteger)
			.Fields.Append("UI_value", DataTypeEnum.adBSTR)
		End With
		
		ExpandPanelValuesRecordset = results
		results = Nothing
	End Function
	
	''' <summary>
	''' Releases every object reference the class holds. Each release is guarded, so members that
	''' were never created are skipped.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		If Not mRecSubscriber Is Nothing Then
			mRecSubscriber = Nothing
		End If
		
		If Not pv_Renamed Is Nothing Then
			pv_Renamed = Nothing
		End If
		
		If Not mE2_current Is Nothing Then
			mE2_current = Nothing
		End If
		
		If Not mE2_upload Is Nothing Then
			mE2_upload = Nothing
		End If
		
		If Not mtemp_currentE2 Is Nothing Then
			mtemp_currentE2 = Nothing
		End If
		
		If Not PT Is Nothing Then
			PT = Nothing
		End If
		
		If Not mRecPanelFeatures Is Nothing Then
			mRecPanelFeatures = Nothing
		End If
		
		If Not mRecOriginalNonE2Values Is Nothing Then
			mRecOriginalNonE2Values = Nothing
		End If
		
		If Not mRecGUINonE2Values Is Nothing Then
			mRecGUINonE2Values = Nothing
		End If
		
		If Not PTSpecific Is Nothing Then
			PTSpecific = Nothing
		End If
		
		If Not MobjNonE2 Is Nothing Then
			MobjNonE2 = Nothing
		End If
	End Sub
	
	
	''' <summary>
	''' Column layout for ViewChangesADO. The numbers are ADO type codes: 3 integer, 8 string, 2
	''' small integer. The raw columns hold the comparison data, and the "Display" columns hold the
	''' text TranslatedChange fills in later.
	''' </summary>
	Private Function MakeChangeValues() As ADODB.Recordset
		Dim results As New ADODB.Recordset
		Const ADInteger As Short = 3
		Const ADString As Short = 8
		
		With results
			.Fields.Append("Display Description", ADString)
			.Fields.Append("Display Index", ADInteger)
			.Fields.Append("Display old value", ADString)
			.Fields.Append("Display new value", ADString)
			.Fields.Append("global_feature_id", ADInteger)
			.Fields.Append("new_value", ADString)
			.Fields.Append("old_value", ADString)
			.Fields.Append("repeat", 2)
			.Fields.Append("safe_to_merge", 2)
		End With
		MakeChangeValues = results
		results = Nothing
	End Function
	
	''' <summary>
	''' Column layout for TranslatedHistory; 7 is the ADO date type.
	''' </summary>
	Private Function MakeHistoryValues() As ADODB.Recordset
		Dim results As New ADODB.Recordset
		Const ADString As Short = 8
		Const ADDate As Short = 7
		Const ADInteger As Short = 3
		
		With results
			.Fields.Append("Operator", ADString)
			.Fields.Append("Description", ADString)
			.Fields.Append("Repeat", ADInteger)
			.Fields.Append("Date", ADDate)
			.Fields.Append("Old Value", ADString)
			.Fields.Append("New Value", ADString)
		End With
		MakeHistoryValues = results
		results = Nothing
	End Function
	
	''' <summary>
	''' Rewrites the display columns of each change row in place. Rows whose feature ID is not in
	''' the feature list keep the raw values ViewChangesADO put in them.
	''' </summary>
	Private Sub TranslatedChange(ByRef recChange As ADODB.Recordset, ByVal recPanelvalues As ADODB.Recordset)
		On Error GoTo ErrHandler
		Dim recFeatures As ADODB.Recordset
		
		Dim DisplayIndex, ExtraIndex As Integer 'indexes for UI item
		Dim Changed As Short
		Dim searchString As String
		
		recFeatures = PT.panelFeatures(0)
		Dim recDisplayValues As New ADODB.Recordset
		recDisplayValues = CorrectDisplay
		
		If Not recDisplayValues Is Nothing Then
			' Display remapping is used only when CorrectDisplay returns at least one row;
			' otherwise the display index is just the repeat number.
			If Not recDisplayValues.EOF Then Changed = True
		End If
		
		If Not recChange Is Nothing Then
			If Not (recChange.BOF And recChange.EOF) Then recChange.MoveFirst()
			Do While Not recChange.EOF
				searchString = ""
				searchString = "Global_Feature_ID = " & recChange.Fields("global_feature_id").Value
				'get the right info on the globalfeatureID
				If Not recFeatures Is Nothing Then
					' Find searches forward from the current row, so each lookup starts at the
					' first feature; with no match it leaves the recordset at EOF.
					recFeatures.MoveFirst()
					recFeatures.Find(searchString)
					If Not (recFeatures.EOF Or recFeatures.BOF) Then
						recChange.Fields("Display Description").Value = recFeatures.Fields("orig_description").Value
						If Changed Then
							' Maps the feature ID and repeat to a display position. A non-zero
							' ExtraIndex adds a suffix such as " - 2", or a label taken from
							' ExtraDescription.
							If FindCorrectDisplay(recDisplayValues, CInt(recChange.Fields("global_feature_id").Value), CShort(recChange.Fields("repeat").Value), DisplayIndex, ExtraIndex) Then
								recChange.Fields("Display Index").Value = DisplayIndex
								If ExtraIndex Then
									If IsDBNull(recFeatures.Fields("ExtraDescription").Value) Then
										recChange.Fields("Display Description").Value = recFeatures.Fields("orig_description").Value & " - " & CStr(ExtraIndex)
									Else
										recChange.Fields("Display Description").Value = recFeatures.Fields("orig_description").Value & ParseExtraDescription(recFeatures.Fields("ExtraDescription").Value, ExtraIndex)
									End If
								End If
							Else
								recChange.Fields("Display Index").Value = recChange.Fields("repeat").Value
							End If
						Else
							recChange.Fields("Display Index").Value = recChange.Fields("repeat").Value
						End If
						' VerboseChoices turns stored values into readable text, using the panel
						' values for context.
						recChange.Fields("Display old value").Value = VerboseChoices(CInt(recChange.Fields("global_feature_id").Value), (recChange.Fields("old_value").Value), CShort(recChange.Fields("repeat").Value), recPanelvalues)
						recChange.Fields("Display new value").Value = VerboseChoices(CInt(recChange.Fields("global_feature_id").Value), (recChange.Fields("new_value").Value), CShort(recChange.Fields("repeat").Value), recPanelvalues)
						recChange.Update()
					End If
				End If
				recChange.MoveNext()
			Loop 
		End If
		
		recDisplayValues = Nothing
		recFeatures = Nothing
		
ExitHere: 
		Exit Sub
ErrHandler: 
		Select Case Err.Number
			
			Case Else
				Err.Raise(Err.Number, Err.Source, Err.Description)
				Resume ExitHere
				Resume
		End Select
	End Sub
	
	''' <summary>
	''' Builds a new history recordset instead of changing recHistory. Each source row adds one
	''' result row, even when its feature is unknown or no feature list was returned. A Nothing
	''' input gives a Nothing result.
	''' </summary>
	Private Function TranslatedHistory(ByVal recHistory As ADODB.Recordset, ByVal recPanelvalues As ADODB.Recordset) As ADODB.Recordset
		Dim recFeatures As ADODB.Recordset
		Dim DisplayIndex, ExtraIndex As Integer 'indexes for UI item
		Dim result As ADODB.Recordset
		Dim objOperators As New DBPanelServerDNET.DBOperator
		Dim searchString As String
		Dim Changed As Short
		recFeatures = PT.panelFeatures(0)
		Dim recDisplayValues As New ADODB.Recordset
		recDisplayValues = CorrectDisplay
		
		If Not recDisplayValues Is Nothing Then
			If Not recDisplayValues.EOF Then Changed = True
		End If
		
		result = MakeHistoryValues()
		If Not recHistory Is Nothing Then
			recHistory.MoveFirst()
			
			With result
				.Open()
				Do While Not recHistory.EOF
					.AddNew()
					
					' The operator name is looked up from the row's user_id through DBOperator.
					.Fields("Operator").Value = objOperators.Name(CInt(recHistory.Fields("user_id").Value))
					.Fields("Date").Value = recHistory.Fields("Date").Value
					
					searchString = ""
					searchString = "Global_Feature_ID = " & recHistory.Fields("global_feature_id").Value
					'get the right info on the globalfeatureID
					
					If Not recFeatures Is Nothing Then
						recFeatures.MoveFirst()
						recFeatures.Find(searchString)
						
						If Not recFeatures.EOF Or recFeatures.BOF Then
							.Fields("Description").Value = recFeatures.Fields("orig_description").Value
							
							If Changed Then
								If FindCorrectDisplay(recDisplayValues, CInt(recHistory.Fields("global_feature_id").Value), CShort(recHistory.Fields("feature_index").Value), DisplayIndex, ExtraIndex) Then
									
									.Fields("Repeat").Value = DisplayIndex
									If ExtraIndex Then
										If IsDBNull(recFeatures.Fields("ExtraDescription").Value) Then
											.Fields("Description").Value = recFeatures.Fields("orig_description").Value & " - " & CStr(ExtraIndex)
										Else
											.Fields("Description").Value = recFeatures.Fields("orig_description").Value & ParseExtraDescription(recFeatures.Fields("ExtraDescription").Value, ExtraIndex)
										End If
									End If
								Else
									.Fields("Repeat").Value = recHistory.Fields("feature_index").Value
								End If
							Else
								.Fields("Repeat").Value = recHistory.Fields("feature_index").Value
							End If
							.Fields("Old Value").Value = VerboseChoices(CInt(recHistory.Fields("global_feature_id").Value), (recHistory.Fields("old_value").Value), CShort(recHistory.Fields("feature_index").Value), recPanelvalues)
							.Fields("New Value").Value = VerboseChoices(CInt(recHistory.Fields("global_feature_id").Value), (recHistory.Fields("new_value").Value), CShort(recHistory.Fields("feature_index").Value), recPanelvalues)
						Else
							' Unknown features show the numeric ID as the description and the raw
							' values unchanged.
							.Fields("Description").Value = CStr(recHistory.Fields("global_feature_id").Value)
							.Fields("Repeat").Value = recHistory.Fields("feature_index").Value
							.Fields("Old Value").Value = recHistory.Fields("old_value").Value
							.Fields("New Value").Value = recHistory.Fields("new_value").Value
						End If
					End If
					.Update()
					recHistory.MoveNext()
				Loop 
			End With
		Else
			result = Nothing
		End If
		TranslatedHistory = result
		recDisplayValues = Nothing
		recFeatures = Nothing
		result = Nothing
		
	End Function
	
	''' <summary>
	''' Turns an ExtraDescription and an index into a suffix that starts with " - ". Example:
	''' "1:Front;2:Rear;" with index 2 becomes ";1:Front;2:Rear;". ";2:" is found at 9 and the next
	''' ";" at 16, so Mid(s, 12, 4) gives " - Rear".
	''' </summary>
	Private Function ParseExtraDescription(ByVal ExtraDescription As String, ByVal ExtraIndex As Short) As String
		On Error GoTo ErrHandler
		Dim labelPos, SemiPos As Short
		Dim SearchString As String
		
		If IsDBNull(ExtraDescription) Then
			ParseExtraDescription = CStr(ExtraIndex)
			Exit Function
		End If
		
		' Text with no semicolon is a single label followed by the index, e.g. "Zone" with 3 gives
		' " - Zone 3".
		If InStr(ExtraDescription, ";") > 0 Then
			SearchString = CStr(ExtraIndex)
			' The leading ";" lets the first entry match the same ";n:" pattern as the others and
			' stops "12:" matching a search for "2:".
			ExtraDescription = ";" & ExtraDescription
			labelPos = InStr(ExtraDescription, ";" & SearchString & ":")
			If labelPos > 0 Then
				SemiPos = InStr(labelPos + 2, ExtraDescription, ";")
				' An entry that is not followed by a semicolon, including an unterminated last
				' entry, falls back to the plain index.
				If SemiPos > 0 Then
					ParseExtraDescription = " - " & Mid(ExtraDescription, labelPos + Len(SearchString) + 2, SemiPos - labelPos - Len(SearchString) - 2)
				Else
					ParseExtraDescription = " - " & CStr(ExtraIndex)
				End If
			Else
				ParseExtraDescription = " - " & CStr(ExtraIndex)
			End If
		Else
			ParseExtraDescription = " - " & ExtraDescription & " " & CStr(ExtraIndex)
		End If
		
ExitHere: 
		Exit Function
		
ErrHandler: 
		Select Case Err.Number
			
			Case Else
				Err.Raise(Err.Number, Err.Source, Err.Description)
				Resume ExitHere
				Resume
		End Select
	End Function
	
	''' <summary>
	''' Compares the two named fields, keeps the differences that PTSpecific accepts, lets
	''' PTSpecific insert extra rows, then translates the result into display text. Returns Nothing
	''' when the comparison has no entries past index 0.
	''' </summary>
	Public Function ViewChangesADO(ByVal base_field As String, ByVal compare_field As String, ByVal recPanelvalues As ADODB.Recordset) As ADODB.Recordset
		On Error GoTo ErrHandler
		Dim rc As Short
		Dim mCompareE2 As New E2Utility.clsE2
		
		rc = create_compare_e2(recPanelvalues, 10, base_field, compare_field, mCompareE2, 0)
		
		Dim e2History() As E2Utility.clsHistory.HistoryProps
		Dim i As Short
		Dim result As ADODB.Recordset
		
		' The history array is copied, so later changes to mCompareE2 do not affect this loop.
		e2History = VB6.CopyArray(mCompareE2.CompareHistory)
		
		result = MakeChangeValues()
		
		' Panel-specific rules are created on first use and then reused.
		If PTSpecific Is Nothing Then
			PTSpecific = InitializePanelSpecifics()
		End If
		
		If UBound(e2History) Then
			With result
				.Open()
				' Index 0 is skipped. A UBound of 0, meaning only that slot exists, takes the Else
				' branch and returns Nothing.
				For i = 1 To UBound(e2History)
					If PTSpecific.UseCompareHistory(e2History(i).global_feature_id, e2History(i).repeat, (e2History(i).old_value), (e2History(i).new_value)) Then
						.AddNew()
						.Fields("global_feature_id").Value = e2History(i).global_feature_id
						.Fields("new_value").Value = e2History(i).new_value
						.Fields("old_value").Value = e2History(i).old_value
						.Fields("repeat").Value = e2History(i).repeat
						.Fields("safe_to_merge").Value = e2History(i).safe_to_merge
						
						'These fields need to store the DisplayText
						.Fields("Display Description").Value = CStr(e2History(i).global_feature_id)
						' The display columns start as raw values, so rows that TranslatedChange
						' cannot match still show something.
						.Fields("Display Index").Value = e2History(i).repeat
						.Fields("Display old value").Value = e2History(i).old_value
						.Fields("Display new value").Value = e2History(i).new_value
						.Update()
					End If
				Next 
			End With
		Else
			result = Nothing
		End If
		
		If Not result Is Nothing Then
			PTSpecific.InsertFeature(result, recPanelvalues, PT.panel_name_id)
		End If
		
		If Not result Is Nothing Then
			TranslatedChange(result, recPanelvalues)
			' Rewinds so the caller reads from the first row; an empty recordset is left as it is.
			If Not (result.BOF And result.EOF) Then result.MoveFirst()
		End If
		ViewChangesADO = result
		result = Nothing
		
ExitHere: 
		Exit Function
		
ErrHandler: 
		Select Case Err.Number
			
			Case Else
				Err.Raise(Err.Number, Err.Source, Err.Description)
				Resume ExitHere
				Resume
		End Select
		
	End Function
	
	'==========================================================================================
	'==========================================================================================
	'==========================================================================================
End Class
