' Loads one subscriber's account and panel record, reads compressed E2 images from the database by
' field name, and builds an E2 image or a compare between two images. The public entry points
' clear, create, makeDefaultedE2 and check_for_e2_changes each call create_compare_e2 with a
' bit-flag Options value, and get_e2Data and e2Data_exists supply the stored images it compares
' against. Load must run first because it sets panel_id, mPanelTypeRevId and pf_panel_type_rev_id,
' which the E2 reads and the panel-type check depend on. mE2_upload and mRecPanelFeatures are
' filled lazily on first need and then reused by later calls on the same instance.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports NETLanguageConversion
Imports CompassErrorsDNET.UpgradeHelpers.Helpers.NullableBasicTypes
Partial Public Class clsPanel
	
	Private custom_word_count As Integer = 1
	
    Private mobjCompassErrRes As New CompassErrorsDNET.clsAppError
	
	''' <summary>
	''' Options bits as read below: 1 builds an image from the upload (make_base_e2 bit 2), 2
	''' compares against a base (bit 1), 4/8/64 choose where a compare is stored, 16 reloads panel
	''' type info, and 32 with 1 adds bit 32. base_e2_field and Options can both be changed during
	''' the call.
	''' </summary>
	Private Function create_compare_e2(ByVal recPanelvalues As ADODB.Recordset, ByVal Options As Short, ByRef base_e2_field As String, ByRef compare_e2_field As String, ByRef e2_segment As E2Utility.clsE2, Optional ByVal global_feature_debug As Integer = 0) As Short
		'  Create a Compare E2 between one subscriber and another
		'  or create an E2 for one subscriber
		Dim make_base_e2, check_subscriber_status As Short
		Dim temp_e2 As E2Utility.clsE2
		Dim base_e2_description As String
		
		Dim setting_as_default As Short
        Dim check_non_e2, status_compare_options As Short
		Dim same_base_field As Short
		Dim result As Short
		Dim check_e2 As E2Utility.clsE2
		
		On Error GoTo create_compare_e2_err
		
		' When the panel type differs from the one the cached features were fetched for, type info
		' is reloaded and the marker zeroed; the marker only returns to mPanelTypeRevId when the
		' features recordset is fetched afresh further down.
		If pf_panel_type_rev_id <> mPanelTypeRevId Then
			Call set_PanelTypeInfo()
			pf_panel_type_rev_id = 0
		End If
		
		' "e2_default" skips the database check. Any other non-empty field gets a label for the
		' compare text and is checked for stored data; e.g. "e2_new" with no stored row keeps the
		' label "Saved " but falls back to "e2_default" as the base.
		If base_e2_field = "e2_default" Then
			base_e2_description = "Default "
		ElseIf base_e2_field <> "" Then 
			Select Case LCase(base_e2_field)
				Case "e2_upload"
					base_e2_description = "Upload "
				Case "e2_new"
					base_e2_description = "Saved "
				Case "e2_dos"
					base_e2_description = "DOS "
				Case Else
					base_e2_description = "Screen "
			End Select
			
			result = CShort(e2Data_exists(base_e2_field))
			If result = 0 Then
				base_e2_field = "e2_default"
			Else
				' Assigning True to a Short stores -1, so the bitwise Not below gives 0 here and
				' -1 when the field was never set.
				same_base_field = True
			End If
			
		End If
		
		If (Options And 2) = 2 Then ' check this first because it checks for changes from e2 in memory vs. e2 in database
			
			' A default base is built through makeDefaultedE2, which re-enters this function with
			' Options 33; bit 2 is not set there, so it cannot recurse again.
			If base_e2_field = "e2_default" Then 
				If temp_e2 Is Nothing Then
					temp_e2 = New E2Utility.clsE2
				End If
				result = makeDefaultedE2(temp_e2)
				make_base_e2 = make_base_e2 Or 1
			ElseIf Not same_base_field Then 
				' With no stored base and the create flag also set, the compare flag is dropped
				' and only the create path below runs.
				If (Options And 1) = 1 Then
					Options = Options And (Not 2)
				Else
					If temp_e2 Is Nothing Then
						temp_e2 = New E2Utility.clsE2
					End If
					result = makeDefaultedE2(temp_e2)
					make_base_e2 = make_base_e2 Or 1
				End If
			Else
				' The base is read back from the database; an empty image sets 2 and raises 809,
				' which the handler passes on to the caller.
				check_e2 = New E2Utility.clsE2
				check_e2 = get_e2Data(base_e2_field, 0)
				If Utility.array_length(check_e2.e2_data) <= 0 Then
					create_compare_e2 = 2
					Err.Raise(809)
				Else
					If temp_e2 Is Nothing Then
						temp_e2 = New E2Utility.clsE2
					End If
					temp_e2.AllData = check_e2.AllData
				End If
				make_base_e2 = make_base_e2 Or 1
			End If
			
			If compare_e2_field <> "" Then 
				If (Options And 1) = 1 Then 
					
					' A named compare field plus the create flag is ambiguous, so the user is told
					' and the upload image (Initialize mode 5) is used instead of the named field.
					MsgBox(Internationalization.I18N(79, "Ambiguous compare E2 specified a compare_e2_field: ") & compare_e2_field & Internationalization.I18N(80, ", and set create E2 flag as well") & vbCr & vbCr & Internationalization.I18N(81, "Using screen variables for compare."))
					
					If mE2_upload Is Nothing Then
						mE2_upload = New E2Utility.clsE2
					End If
					
					If Not mE2_upload.isValid Then
						mE2_upload = get_e2Data("e2_upload", 0)
					End If
					
					result = e2_segment.Initialize(PT.E2_Length, 5, mE2_upload)
					
				Else
					' A named compare field with no stored data falls back to a defaulted image;
					' either way subscriber status is checked during the compare.
					check_e2 = New E2Utility.clsE2
					check_e2 = get_e2Data(compare_e2_field, 0)
					If Utility.array_length(check_e2.e2_data) <= 0 Then
						result = makeDefaultedE2(e2_segment)
					Else
						e2_segment.AllData = check_e2.AllData
					End If
					check_subscriber_status = True
				End If
			Else
				' Without a compare field the segment is first initialised with mode 0; unless
				' that returns -1, the upload image is loaded if needed and the segment
				' re-initialised with mode 5.
				Dim length As Integer
				
				length = PT.E2_Length
				result = e2_segment.Initialize(length, 0, mE2_upload)
				If result <> -1 Then
					If mE2_upload Is Nothing Then
						mE2_upload = New E2Utility.clsE2
					End If
					
					If Not mE2_upload.isValid Then
						mE2_upload = get_e2Data("e2_upload", 0)
					End If
					
					result = e2_segment.Initialize(length, 5, mE2_upload)
				End If
			End If
			
			' Rechecked because bit 2 may have been cleared above when create was also requested.
			If (Options And 2) = 2 Then
				If (Options And 4) = 4 Then
					check_non_e2 = True
				End If
				If (Options And 8) = 8 Then
					status_compare_options = status_compare_options Or 8
				End If
				If (Options And 64) = 64 Then
					' 64 is assigned rather than ORed, so it replaces 8 when both are set; e.g.
					' Options 66 gives status_compare_options 64 and check_non_e2 False.
					status_compare_options = 64
				End If
				
				' A compare with no storage option is dropped by clearing base bit 1, which can
				' leave make_base_e2 at 0 and lead to error 810 below.
				If check_non_e2 = False And status_compare_options = 0 Then
					MsgBox(Internationalization.I18N(82, "Compare is not being stored anywhere, removing CR_COMPARE option.") & vbCr & Internationalization.I18N(83, " Need to use CR_E2_STORE_CHANGES or CR_E2_STORE_HISTORY or CR_E2_CHANGES_EXIST in options parameter."), MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "create_compare_e2")
					make_base_e2 = make_base_e2 And (Not 1)
				End If
			End If
		End If
		
		If (Options And 1) = 1 Then
			make_base_e2 = make_base_e2 Or 2
			' Options 33 from makeDefaultedE2 gives make_base_e2 = 2 Or 32 = 34.
			If (Options And 32) Then
				make_base_e2 = make_base_e2 Or 32
			End If
			If mE2_upload Is Nothing Then
				mE2_upload = New E2Utility.clsE2
			End If
			
			If Not mE2_upload.isValid Then
				mE2_upload = get_e2Data("e2_upload", 0)
			End If
			
			' e2_segment is ByRef, so a segment created here is handed back to the caller.
			If e2_segment Is Nothing Then
				e2_segment = New E2Utility.clsE2
			End If
			
			result = e2_segment.Initialize(PT.E2_Length, 5, mE2_upload)
		End If
		
		' Options 16 alone (clear) reloads type info and returns 0 here, before the "nothing to
		' build" error.
		If (Options And 16) = 16 Then
			Call set_PanelTypeInfo()
			If make_base_e2 = 0 Then
				create_compare_e2 = 0
				GoTo create_compare_e2_exit
			End If
		End If
		
		' No base and no create requested: sets 4 and raises 810.
		If make_base_e2 = 0 Then
			create_compare_e2 = 4
			Err.Raise(810)
		End If
		
		' Panel features are fetched once per instance and tagged with the current panel type
		' revision.
		If mRecPanelFeatures Is Nothing Then
			mRecPanelFeatures = New ADODB.Recordset
			mRecPanelFeatures = PT.panelFeatures(global_feature_debug)
			If mRecPanelFeatures Is Nothing Then
				create_compare_e2 = 2
				Err.Raise(811)
			Else
				pf_panel_type_rev_id = mPanelTypeRevId
			End If
		End If
		
		' With bit 32 the compare runs once. Otherwise a result of 32 is remembered, and if the
		' base had an error while create was requested, the call is retried as a pure create
		' (make_base_e2 2, no status or labels); the remembered 32 then overrides the retry's
		' result.
		If (make_base_e2 And 32) Then
			result = e2_segment.create_compare(recPanelvalues, mRecPanelFeatures, temp_e2, make_base_e2, check_subscriber_status, status_compare_options, check_non_e2, base_e2_description)
		Else
			result = e2_segment.create_compare(recPanelvalues, mRecPanelFeatures, temp_e2, make_base_e2, check_subscriber_status, status_compare_options, check_non_e2, base_e2_description)
			If result = 32 Then
				setting_as_default = 32
			End If
			If e2_segment.CompareBaseE2HasError Then
				If (make_base_e2 And 2) <> 0 Then
					make_base_e2 = 2
					result = e2_segment.create_compare(recPanelvalues, mRecPanelFeatures, temp_e2, make_base_e2, 0, 0, 0, "")
				End If
			End If
			If setting_as_default = 32 Then
				result = 32
			End If
		End If
		create_compare_e2 = result
		
create_compare_e2_exit: 
		Exit Function
		
' Every error is raised again to the caller, so the return codes set before an Err.Raise reach the
' caller only as an error, not as a value.
create_compare_e2_err: 
		Select Case Err.Number
			Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
		End Select
		Resume create_compare_e2_exit
		Resume 
	End Function
	
	''' <summary>
	''' Options 16 on mE2_current: reloads panel type info and returns 0 with nothing built.
	''' </summary>
	Public Function clear(ByRef recPanelvalues As ADODB.Recordset) As Short
		clear = create_compare_e2(recPanelvalues, 16, "", "", mE2_current, 0)
	End Function
	
    ''' <summary>
    ''' Options 1: fills mE2_current from the upload image, creating the holder first so the ByRef
    ''' segment is never Nothing.
    ''' </summary>
    Public Function create(ByRef recPanelvalues As ADODB.Recordset, Optional ByVal global_feature_debug As Integer = 0) As Short
        If mE2_current Is Nothing Then
            mE2_current = New E2Utility.clsE2
        End If
        create = create_compare_e2(recPanelvalues, 1, "", "", mE2_current, global_feature_debug)
    End Function
	
	''' <summary>
	''' Options 33 with no recordset: builds a defaulted image into ContainerE2 (make_base_e2 34,
	''' one create_compare call).
	''' </summary>
	Public Function makeDefaultedE2(ByRef ContainerE2 As E2Utility.clsE2) As Short
        On Error GoTo makeDefaultedE2_err

        Dim recPanelvalues As ADODB.Recordset

        makeDefaultedE2 = create_compare_e2(recPanelvalues, 33, "", "", ContainerE2, 0)

makeDefaultedE2_exit:
		Exit Function
		
makeDefaultedE2_err: 
		Select Case Err.Number
			Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
				makeDefaultedE2 = Err.Number
		End Select
		Resume makeDefaultedE2_exit
	End Function
	
	''' <summary>
	''' Returns the non-E2 compare result with option 64, or 0 when MobjNonE2 is Nothing.
	''' </summary>
	Public Function check_for_Non_e2_changes(ByVal recnonE2PanelValues As ADODB.Recordset) As Short
		Dim nonE2HistoryProps() As E2Utility.clsHistory.HistoryProps
		Dim nonE2History_change As ADODB.Recordset
		
		If Not MobjNonE2 Is Nothing Then
            check_for_Non_e2_changes = MobjNonE2.CreateCompare(64, recnonE2PanelValues, nonE2HistoryProps, nonE2History_change)
		End If
	End Function
	
    ''' <summary>
    ''' Options 66 with base "e2_new": compares the saved image (or a default when none is saved)
    ''' against the upload image and stores the result as status 64. A return of 2 is reported as
    ''' 32.
    ''' </summary>
    Public Function check_for_e2_changes(ByVal recPanelvalues As ADODB.Recordset) As Short
        On Error GoTo check_for_e2_changes_err

        Dim compare_basefield As String
        Dim result As Short
        Dim compare_e2_segment As E2Utility.clsE2 = New E2Utility.clsE2
        Dim recSubvalues As ADODB.Recordset

        result = create_compare_e2(recPanelvalues, 66, "e2_new", "", compare_e2_segment, 0)
        If result = 2 Then
            result = 32
        End If
        check_for_e2_changes = result

check_for_e2_changes_exit:
        Exit Function

check_for_e2_changes_err:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume check_for_e2_changes_exit
        Resume
    End Function
	
    ''' <summary>
    ''' Returns a negative code on failure, and on success a positive value that get_e2Data only
    ''' tests for being above zero.
    ''' </summary>
    Public Function decompress(ByRef sCompressed() As Byte, ByRef e2_segment() As Byte, ByVal expected_length As Integer) As Integer
        On Error GoTo decompress_error

        Dim sEstimatedLength As String
        Dim TestCompress As String
        Dim upper_bound As Integer
        Dim detectdll As Integer
        Dim SrcPtr As Integer
        Dim DestPtr As Integer
        Dim BytesStored As Integer
        Dim decompress_res2, estimated_length As Integer
        Dim tempbuffer() As Byte    'Hold the uncompress string as it sure the same length as e2_segement
        Dim i As Integer

        estimated_length = expected_length + 1
        ' ReDim takes an upper bound, so a wrong-sized target ends up with expected_length + 2
        ' elements; e.g. expected 1024 gives 1026.
        If e2_segment.Length <> expected_length Then
            ReDim e2_segment(estimated_length)
        End If

        Do
            ' Input whose length already equals expected_length is taken as uncompressed. The
            ' function copies it into e2_segment and returns expected_length.
            If sCompressed.Length = expected_length Then
                sCompressed.CopyTo(e2_segment, 0)
                decompress = expected_length
                Exit Function
            End If

            ' The scratch buffer uses the same upper bound, giving expected_length + 2 bytes for
            ' the decompressor to write into.
            ReDim tempbuffer(estimated_length)
            upper_bound = UBound(sCompressed) + 1

            ' COMPPL32's EtUnCompress, through the managed decompressor of PanelMain.
            decompress_res2 = PanelMain.decompress(sCompressed, tempbuffer, expected_length)

            decompress = decompress_res2

            Select Case decompress_res2

                ' Codes -1 to -3 are returned unchanged; BytesStored records the smaller of the
                ' input's upper bound and expected_length.
                Case -1
                    If UBound(sCompressed) < expected_length Then
                        BytesStored = UBound(sCompressed)
                    Else
                        BytesStored = expected_length
                    End If
                    Exit Do
                Case -2
                    If UBound(sCompressed) < expected_length Then
                        BytesStored = UBound(sCompressed)
                    Else
                        BytesStored = expected_length
                    End If
                    Exit Do
                Case -3
                    If UBound(sCompressed) < expected_length Then
                        BytesStored = UBound(sCompressed)
                    Else
                        BytesStored = expected_length
                    End If
                    Exit Do
                ' -4 is treated as usable data: e2_segment is resized if its length differs from
                ' the buffer, and the buffer's length becomes the return value.
                Case -4
                    If tempbuffer.Length <> e2_segment.Length Then
                        expected_length = tempbuffer.Length
                        ReDim e2_segment(tempbuffer.Length)
                    End If
                    tempbuffer.CopyTo(e2_segment, 0)
                    decompress = expected_length
                    Exit Do

                Case 0
                    If Len(sEstimatedLength) Then
                        sCompressed = System.Text.UnicodeEncoding.Unicode.GetBytes(Left(System.Text.UnicodeEncoding.Unicode.GetString(sCompressed), 128))
                    Else
                        Exit Do
                    End If
                Case Else
                    ' A result equal to expected_length is accepted, and so is 32767 when 32768
                    ' was expected; anything else returns -6. On success the return is
                    ' estimated_length, e.g. 2049 for an expected 2048.
                    If Not (decompress_res2 = expected_length) And Not (decompress_res2 = 32767 And expected_length = 32768) Then
                        decompress = -6
                        If UBound(sCompressed) < expected_length Then
                            BytesStored = UBound(sCompressed)
                        Else
                            BytesStored = expected_length
                        End If
                    Else
                        tempbuffer.CopyTo(e2_segment, 0)
                        decompress = estimated_length
                    End If
                    Exit Do
            End Select

        Loop

        GoTo decompress_exit

decompress_exit:
        tempbuffer = Nothing
        Exit Function

' Errors are shown in a message box and not raised, so the caller sees only the return value set
' so far (0 if none).
decompress_error:
        MsgBox("Err.Number: " & Err.Number & vbCr & "Err.Source: " & Err.Source & vbCr & "Err.Description: " & Err.Description)
        Resume decompress_exit
    End Function
	
    ''' <summary>
    ''' Action 0 reads only e2_field. Action 1 then also tries e2_current, e2_upload and e2_dos in
    ''' turn; each successful decompression replaces E2Props.Data, so the last field in that order
    ''' with data wins.
    ''' </summary>
    Public Function get_e2Data(ByVal e2_field As String, ByVal action As Short) As E2Utility.clsE2
        On Error GoTo get_e2Data_err

        Dim j As Short
        Dim data_length As Integer
        Dim DBE2Data() As Byte
        Dim length As Integer
        Dim j_field_name(3) As String
        Dim temp_e2_data As E2Utility.clsE2
        Dim olddecompress() As Byte
        Dim new_compressed() As Byte
        Dim E2Props As E2Utility.clsE2.E2Props


        j_field_name(1) = "e2_current"
        j_field_name(2) = "e2_upload"
        j_field_name(3) = "e2_dos"
        Dim count As Short = 0


10:
        ' Line label 10 marks this read of PT.E2_Length so the error handler can tell when PT was
        ' not yet set.
        length = PT.E2_Length
        If length > 0 Then

            temp_e2_data = New E2Utility.clsE2
            ' data_length is never assigned in the loop, so only j ends it: j is set to 4 at once
            ' for action 0, or stepped past 3 for action 1.
            Do While Not (data_length = length) And j <= 3
                If j > 0 Then
                    e2_field = j_field_name(j)
                End If
                DBE2Data = get_DBe2Data(panel_id, e2_field)
                If Utility.array_length(DBE2Data) <= 0 Then

                Else
                    ReDim new_compressed(PT.E2_Length)
                    If decompress(DBE2Data, new_compressed, PT.E2_Length) > 0 Then
                        E2Props.Data = new_compressed
                    End If
                End If

                If action = 1 Then
                    j = CShort(j + 1)
                Else
                    j = 4
                End If
            Loop

            ' If no field held data, Data stays unset and the returned image has an empty e2_data,
            ' which create_compare_e2 checks with array_length.
            E2Props.length = length
            temp_e2_data.AllData = E2Props

            get_e2Data = temp_e2_data
            temp_e2_data = Nothing
        Else
            ' A panel type with no positive E2 length returns Nothing.
            Exit Function
        End If

get_e2Data_exit:
        Exit Function

get_e2Data_err:
        Select Case Err.Number
            ' Error 91 at label 10 means PT is not set: panel type info is loaded once and, if
            ' that returns -1, Resume retries the failing line; count limits this to a single
            ' retry.
            Case 91
                'Meaning - Object not set     
                If Erl = 10 And count < 1 Then
                    Dim return_value As Short
                    return_value = set_PanelTypeInfo()
                    If return_value = -1 Then
                        count = CShort(count + 1)
                        Resume
                    Else
                        get_e2Data = Nothing
                        Err.Raise(Err.Number, Err.Source, Err.Description)
                    End If
                Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                End If
            Case Else

                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume get_e2Data_exit
	End Function
	
    Public Function e2Data_exists(ByVal e2_field As String) As Boolean
        On Error GoTo e2Data_exists_err

        Dim temp_data_segment As DBPanelServerDNET.DBe2Segment


        temp_data_segment = New DBPanelServerDNET.DBe2Segment

        ' create_compare_e2 converts this with CShort, so True arrives as -1 and False as 0.
        e2Data_exists = temp_data_segment.data_exists(panel_id, e2_field)
        temp_data_segment = Nothing

e2Data_exists_exit:
        Exit Function

e2Data_exists_err:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume e2Data_exists_exit
	End Function
	
	''' <summary>
	''' Public wrapper that returns the subscriber recordset for one account id.
	''' </summary>
	Public Function test_DBSubscriber(ByVal account_id As Integer) As ADODB.Recordset
		Dim record_temp As ADODB.Recordset

		record_temp = get_DBSubscriber(account_id)
		test_DBSubscriber = record_temp
		record_temp = Nothing
	End Function
	
    Private Function get_DBSubscriber(Optional ByVal account_id As Integer = 0, Optional ByRef receiverGroup As String = "", Optional ByRef accountNumber As String = "") As ADODB.Recordset
        Dim db_panel As DBPanelServerDNET.DBPanel
        Dim record_temp As ADODB.Recordset

        record_temp = New ADODB.Recordset
        db_panel = New DBPanelServerDNET.DBPanel
        record_temp = db_panel.get_Subscriber(account_id, receiverGroup, accountNumber)
        db_panel = Nothing
        get_DBSubscriber = record_temp
        record_temp = Nothing
    End Function

    ''' <summary>
    ''' Failures for an unknown account or a zero panel type revision leave text in gServerMsgBox
    ''' and exit without raising, so the instance keeps its previous panel data.
    ''' </summary>
    Public Sub Load(Optional ByVal account_id As Integer = 0, Optional ByRef receiverGroup As String = "", Optional ByRef accountNumber As String = "")
        On Error GoTo load_err

        Dim db_panel As DBPanelServerDNET.DBPanel
        Dim j_PanelTypeRev_id As Integer

        db_panel = New DBPanelServerDNET.DBPanel

        mRecSubscriber = get_DBSubscriber(account_id, receiverGroup, accountNumber)
        If mRecSubscriber.EOF Then
            gServerMsgBox = Internationalization.I18N(84, "Invalid account id ") & account_id & vbCr & Internationalization.I18N(85, "Check that correct database was specified.") & vbCr & Internationalization.I18N(86, "You could try to run DBREPAIR if the problem is a corrupt index")
            Exit Sub

        End If


        ' Concatenating with "" turns a DBNull field into an empty string; panel_id and
        ' subscriber_status are read without that guard.
        mAccountId = "" & mRecSubscriber.Fields("account_id").Value

        account_number = "" & mRecSubscriber.Fields("account_number").Value
        Receiver_Group = "" & mRecSubscriber.Fields("Receiver_Group").Value
        last_name = "" & mRecSubscriber.Fields("last_name").Value
        first_name = "" & mRecSubscriber.Fields("first_name").Value


        panel_id = mRecSubscriber.Fields("panel_id").Value
        subscriber_status = mRecSubscriber.Fields("subscriber_status").Value

        j_PanelTypeRev_id = db_panel.get_DBPanelTypeRevision(panel_id)
        If j_PanelTypeRev_id = 0 Then
            gServerMsgBox = Internationalization.I18N(87, "Invalid PanelType specifed for this account id ") & account_id & vbCr & Internationalization.I18N(88, "Check that correct database was specified.") & vbCr & Internationalization.I18N(89, "You could try to run DBREPAIR if the problem is a corrupt index")
            Exit Sub
        Else
            mPanelTypeRevId = j_PanelTypeRev_id
            ' Setting the marker equal to the revision stops the next create_compare_e2 from
            ' reloading panel type info.
            pf_panel_type_rev_id = mPanelTypeRevId
        End If


        db_panel = Nothing
load_exit:
        Exit Sub

load_err:
        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)

        End Select
        Resume load_exit
        Resume
    End Sub
	
    ''' <summary>
    ''' Copies the subscriber fields into another clsPanel, raising 812 when the account is missing,
    ''' and sets this instance's marker to that panel's type revision.
    ''' </summary>
    Private Sub ClsPanel_Setup(ByVal account_id As Integer, ByRef new_Panel As clsPanel)
        Dim db_panel As DBPanelServerDNET.DBPanel
        Dim record_panel_values As ADODB.Recordset
        db_panel = New DBPanelServerDNET.DBPanel
        record_panel_values = db_panel.get_Subscriber(account_id)
        If record_panel_values.EOF Then
            Err.Raise(812)
        End If

        With new_Panel
            .account_number = "" & record_panel_values.Fields("account_number").Value
            .Receiver_Group = "" & record_panel_values.Fields("Receiver_Group").Value
            .last_name = "" & record_panel_values.Fields("last_name").Value
            .first_name = "" & record_panel_values.Fields("first_name").Value
        End With
        new_Panel.panel_id = record_panel_values.Fields("panel_id").Value
        new_Panel.subscriber_status = record_panel_values.Fields("subscriber_status").Value
        record_panel_values = Nothing
        new_Panel.PanelType = db_panel.get_DBPanelTypeRevision(new_Panel.panel_id)
        pf_panel_type_rev_id = new_Panel.PanelType
        db_panel = Nothing
    End Sub
	
	Private Function get_PanelTypeValues() As ADODB.Recordset
	End Function
	
	''' <summary>
	''' Returns -1 for a known view and 0 otherwise; "EDIT" leaves e2_field as passed in, while
	''' "DEFAULT" and unknown views set it to an empty string.
	''' </summary>
	Private Function ViewToE2Field(ByVal view As String, ByRef e2_field As String) As Integer
		ViewToE2Field = -1
		Select Case view
			Case "SAVED"
				e2_field = "e2_new"
			Case "UPLOAD"
				e2_field = "e2_upload"
			Case "EDIT"
			Case "DOS"
				e2_field = "e2_dos"
			Case "DEFAULT"
				e2_field = ""
			Case Else
				e2_field = ""
				ViewToE2Field = 0
		End Select
	End Function
	
    Private Sub Class_Initialize_Renamed()
        ' Sets the module used by Internationalization.I18N, which supplies the message texts in
        ' this class.
        Call Internationalization.SetI8NModule("Shell32", "PanelServer")
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
