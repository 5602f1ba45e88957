' Reads a fixed-width text file of subscriber records and loads each record's fields into the ADO
' recordset rsImport. The file also holds the form's import-action menu handlers, cleanup on close
' and recordset setup. InitializeData has to run first: it fills ImpFStr with the selected import
' fields, resets mFields and builds rsImport from them. Parse_fixed_File then cuts each record
' into fields by their lengths and passes every value to fillDataToRecSet. That sub starts a new
' row whenever the record number it receives changes, which it tracks through the shared tempRec
' and recCount.
Imports ADODB

Partial Friend Class FrmImportSubscribers
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Calls that pass the same lRec fill one row, and a new lRec value triggers AddNew first, so
	''' the caller must advance lRec between records. Column numbers 1 to 20 map to fields 0 to 19,
	''' and any other column number writes nothing.
	''' </summary>
	Private Sub fillDataToRecSet(ByRef intCol As Short, ByRef lRec As Long, ByRef strVal As String)
		On Error GoTo L0
		If tempRec <> lRec Then rsImport.AddNew()
		Select Case intCol
			Case 1
				rsImport.Fields(0).Value = strVal
			Case 2
				rsImport.Fields(1).Value = strVal
			Case 3
				rsImport.Fields(2).Value = strVal
			Case 4
				rsImport.Fields(3).Value = strVal
			Case 5
				rsImport.Fields(4).Value = strVal
			Case 6
				rsImport.Fields(5).Value = strVal
			Case 7
				rsImport.Fields(6).Value = strVal
			Case 8
				rsImport.Fields(7).Value = strVal
			Case 9
				rsImport.Fields(8).Value = strVal
			Case 10
				rsImport.Fields(9).Value = strVal
			Case 11
				rsImport.Fields(10).Value = strVal
			Case 12
				rsImport.Fields(11).Value = strVal
			Case 13
				rsImport.Fields(12).Value = strVal
			Case 14
				rsImport.Fields(13).Value = strVal
			Case 15
				rsImport.Fields(14).Value = strVal
			Case 16
				rsImport.Fields(15).Value = strVal
			Case 17
				rsImport.Fields(16).Value = strVal
			Case 18
				rsImport.Fields(17).Value = strVal
			Case 19
				rsImport.Fields(18).Value = strVal
			Case 20
				rsImport.Fields(19).Value = strVal
		End Select
		' Remembering the record number lets the next column of the same record go into the row
		' just added instead of starting another row.
		tempRec = lRec
        Exit Sub

L0:
        ' Errors are logged and shown, and the sub returns without updating tempRec, so the next
        ' call for the same record adds a fresh row.
        global_Renamed.LogTraceError(0, "fillDataToRecSet", Err.Description, Err.Number)
        Select Case Err.Number
        End Select
		MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "FillDataToRecSet")
	End Sub
    ''' <summary>
    ''' Returns the count of well-formed records loaded. It stops after Records_to_parse records, at
    ''' the first record of the wrong length, or on an error. A nonzero CRBetweenRecords means each
    ''' record is one line; zero means records are read back to back by exact character count.
    ''' </summary>
    Private Function Parse_fixed_File(ByVal FileName As String, ByRef test_data(,) As String, ByRef import_fields() As IMPORT.Import_fields_structure, ByVal CRBetweenRecords As Short, ByVal Records_to_parse As Integer) As Integer
        On Error GoTo L1
        Dim j, X As Short
        Dim nCol As Short
        Dim lPointer As Integer
        Dim db_count As Integer
        Dim db_str As String
        Dim Dainfo_string, zErr, OffSet As Short
        Dim i As Short
        Dim templ_err As String
        Dim err_msg As String
        Dim tempL_msg As String

        i = FreeFile()
        FileOpen(i, FileName, OpenMode.Input, OpenAccess.Read, OpenShare.LockWrite)
        ' zErr marks the file as open so the exit path closes it once; if FileOpen fails, zErr is
        ' still 0 and no close is attempted.
        zErr = -1

        'Calculate DaInfo LRecLength
        For X = LBound(import_fields) To UBound(import_fields)
            ' The record length is the sum of all field lengths; for example, fields of 10, 5 and
            ' 20 give 35.
            Dainfo_string = Dainfo_string + import_fields(X).field_length
        Next
        db_count = 0
        ReDim test_data(mFields - 1, 63)

        'Find the column number for the ImportAction
        For X = LBound(import_fields) To UBound(import_fields)
            If import_fields(X).Description = I18N(25, "<Import Action>") Then Exit For
        Next X
        j = X

        If chkIgnoreFirst.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Skips a header line when the user chose to ignore the first row.
            If Not EOF(i) Then db_str = LineInput(i)
        End If

        Do While Not EOF(i)
            If CRBetweenRecords <> 0 Then
                db_str = LineInput(i)
            Else
                db_str = InputString(i, Dainfo_string)
            End If
            'If the string is the correct length parse it
            If Len(db_str) = Dainfo_string Then
                db_count = db_count + 1
                OffSet = 0
                For nCol = LBound(import_fields) To UBound(import_fields)
                    ' Each field starts where the previous one ended: with lengths 10, 5 and 20,
                    ' fields are cut at positions 1, 11 and 16, and trailing blanks are trimmed.
                    fillDataToRecSet(nCol, recCount, RTrim(Mid(db_str, OffSet + 1, import_fields(nCol).field_length)))
                    OffSet = OffSet + import_fields(nCol).field_length
                Next nCol
                ' Advancing recCount makes fillDataToRecSet add a new row for the next record.
                recCount = recCount + 1
                lPointer += 1
            Else
                'If not close the file and signal an error then exit
                templ_err = I18N(26, "Expected a fixed length Record of %s bytes")
                Sprintf(err_msg, templ_err, CStr(Dainfo_string))
                templ_err = I18N(27, "Read in a record of %d bytes")
                Sprintf(tempL_msg, templ_err, Len(db_str))
                ' The caller still receives lPointer, the count of records loaded before the bad
                ' one.
                MsgBox(err_msg & vbCr & tempL_msg & vbCr & db_str, MsgBoxStyle.Critical, global_Renamed.DOWNLOAD_CAPTION)
                db_count = -1 * db_count
                Exit Do
            End If

            If db_count >= Records_to_parse Then Exit Do

        Loop
L0:
        ' Reached both on normal exit and through Resume L0 after an error, so the file is closed
        ' on either path.
        If zErr <> 0 Then zErr = 0 : FileClose(i)
        Parse_fixed_File = lPointer
        Exit Function
L1:
        global_Renamed.LogTraceError(0, "Parse_fixed_File", Err.Description, Err.Number)
        Select Case Err.Number
        End Select
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Parse_fixed_File")
        ' Clears the error and returns the count of records loaded before the failure.
        Resume L0
        Resume

    End Function
    Private Sub mnuActionAdd_Click(ByRef Index As Short)

    End Sub
	Private Sub mnuActionAddUpdate_Click(ByRef Index As Short)
		
		' Stores the menu index as the default import action.
		m_nDefaultImportAction = Index
		
	End Sub
	Private Sub mnuActionUpdate_Click(ByRef Index As Short)
		
		
	End Sub
    Public Sub mnuActionSkipFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuActionSkipFile.Click
        ' Toggles the menu item like a checkbox.
        mnuActionSkipFile.Checked = Not mnuActionSkipFile.Checked

    End Sub
	Private Sub FrmImportSubscribers_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		On Error Resume Next
		
		' Releases the form's recordset and fixed-app references on close; any error here is
		' ignored.
		If Not m_rsRecordset Is Nothing Then
			m_rsRecordset = Nothing
		End If
		
		If Not m_objFixedApp Is Nothing Then
			m_objFixedApp = Nothing
		End If
		
	End Sub

	Public Sub mnuImportAction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportAction.Click
        Dim Index As Short = mnuImportAction.GetIndex(eventSender)

        On Error GoTo LogSetImportActionError

        ' Clicking an already checked item unchecks it but still makes it the default action.
        mnuImportAction(Index).Checked = Not mnuImportAction(Index).Checked
        m_nDefaultImportAction = Index

        Dim nAct As Integer
        ' Unchecks items 1 to 4 other than the clicked one, so only one of them stays checked;
        ' item 0 is not cleared by this loop.
        For nAct = 1 To 4 'make sure others are not checked
            If Index <> nAct Then
                mnuImportAction(nAct).Checked = False
            End If
        Next
        Exit Sub

LogSetImportActionError:

        global_Renamed.LogTraceError(0, "mnuImportAction_Click", Err.Description, Err.Number)

    End Sub
	
	Private Sub InitializeData()

		On Error GoTo ErrorHandler
		
		' ImpFStr is sized from the current mFields before it is filled, and mFields is then reset
		' from the filled array's upper bound.
		ReDim ImpFStr(mFields)
		
		'Load the correct List Box (Stations or Products or Subscribers)
		Call IMPORT.GetSelectedImportFields(ImpFStr, 0, New ArrayList, New ArrayList, bIsPAC)
		
		mFields = UBound(ImpFStr)
		
		' Builds rsImport's columns from the field list so fillDataToRecSet can write to them by
		' position.
		Call global_Renamed.CreateRecordSet(rsImport, ImpFStr, blnCr)

        Exit Sub

ErrorHandler:
        Select Case Err.Number
        End Select
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "InitializeData")

    End Sub
End Class
