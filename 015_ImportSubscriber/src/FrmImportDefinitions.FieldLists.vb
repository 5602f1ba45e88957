' Manages the field lists of an import definition form: the available fields list LstImportFields,
' the chosen fields list LstSelectedFields, the controls that show a source's file format, and
' saving the chosen fields. Sources are looked up in the shared gIS array by matching their
' Description to the text selected in lstImpSources. Each chosen field's length is stored inside
' its list text: optFormat_ClickEvent writes it and Import_sources_fields_data_save reads it back
' before the fields go to DBImportDefinition.UpdateFields. Populate_source_details fills the
' controls while Ignore_changes is set and then clears the dirty flags, so a freshly loaded source
' counts as unchanged. Every handler logs entry and exit, and any error is logged, shown in a
' message box and ends at the exit label.
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports DBPanelServerDNET
Imports ADODB


Partial Friend Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Saves the chosen fields by building an in-memory recordset with one row per item of
	''' LstSelectedFields, in list order. Each row holds the item's data as field_id and the size
	''' parsed from its text as field_length. The whole set goes to UpdateFields for the given
	''' source in a single call, so an empty list sends an empty recordset.
	''' </summary>
	Private Sub Import_sources_fields_data_save(ByVal Import_Source_ID As Integer)
        On Error GoTo ErrHandler

        Dim l_description As String
        Dim l_size As Short
        Dim i As Short
        Dim l_items As Integer
        Dim l_rsTemp As ADODB.Recordset
        Dim l_order As Short
        Dim l_dbimportdefinition As DBImportDefinition


        LogTraceInfo(0, "frmims->Import_sources_fields_data_save", "Function ENTRY")
        l_rsTemp = New ADODB.Recordset
        l_dbimportdefinition = New DBImportDefinition

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        'Before update the DB, check if the Receiver group field need be remove
        l_order = 0
        For i = 0 To LstImportFields.Items.Count - 1
            l_items = GetItemData(LstImportFields, i)
            If l_items = Receiver_group_field_ID Then
                l_order = -1
            End If
        Next i
        If l_order = 0 Then
            For i = 0 To LstSelectedFields.Items.Count - 1
                If GetItemData(LstSelectedFields, i) = Receiver_group_field_ID Then
                    l_order = -1
                    Exit For
                End If
            Next i
        End If

        ' An ADO recordset built only from appended fields, with no connection, must use a
        ' client-side cursor before it can be opened and edited.
        l_rsTemp.CursorLocation = CursorLocationEnum.adUseClient

        l_rsTemp.Fields.Append("field_id", DataTypeEnum.adInteger, DEFAULT_FIELD_LENGTH)
        l_rsTemp.Fields.Append("field_length", DataTypeEnum.adInteger, 5)

        l_rsTemp.Open()  'Open the fields collection

        For i = 0 To LstSelectedFields.Items.Count - 1
            'Get default from value selected
            l_rsTemp.AddNew()
            l_items = GetItemData(LstSelectedFields, i)
            ' The length comes from the item's visible text, in the layout that
            ' optFormat_ClickEvent last wrote, so the saved length is whatever the list currently
            ' shows.
            Call Parse_Selected_Description(GetItemString(LstSelectedFields, i), l_description, l_size)
            l_rsTemp.Fields("field_id").Value = l_items
            l_rsTemp.Fields("field_length").Value = l_size
            l_rsTemp.Update()
        Next i

        l_dbimportdefinition.UpdateFields(Import_Source_ID, l_rsTemp)


EventExitSub:
        LogTraceInfo(0, "frmims->Import_sources_fields_data_save", "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "Import_sources_fields_data_save", Err.Description, Err.Number)

        ' Only Case Else is present, so every error number gets the same box; Resume EventExitSub
        ' clears the error and still logs the exit trace.
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Import_sources_fields_data_save")
        End Select


        Resume EventExitSub
	End Sub
	
	''' <summary>
	''' Only the available fields list records its selected index; the chosen fields handler below
	''' just refreshes help.
	''' </summary>
	Private Sub LstImportFields_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstImportFields.SelectedIndexChanged
		LogTraceInfo(0, "frmims->LstImportFields_Click", "Function ENTRY")
		m_lCtIndex = LstImportFields.SelectedIndex 'Needed for the message by_the_ help menu
		Call EnableHelp(LstImportFields)
		LogTraceInfo(0, "frmims->LstImportFields_Click", "Function EXIT")
	End Sub
	
	Private Sub LstImportFields_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstImportFields.DoubleClick
        On Error GoTo ErrHandler
        LogTraceInfo(0, "frmims->LstImportFields_DblClick", "Function ENTRY")

        ' An item whose text contains FLDTEXT_REPORTFORMAT needs confirmation first; answering No
        ' leaves through the exit label without sending the key.
        If InStr(GetItemString(LstImportFields, LstImportFields.SelectedIndex), FLDTEXT_REPORTFORMAT) > 0 Then
            If MsgBox(I18N(99, "Exporting Report format will take a long time,") & vbCrLf & I18N(100, "Do you want to export it? "), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, DOWNLOAD_CAPTION) = MsgBoxResult.No Then GoTo EventExitSub
        End If

        ' The Enter key goes to the form's default button, which LstImportFields_Enter set when
        ' the list got focus, so a double-click acts like pressing that button.
        SendKeys.Send("{ENTER}")

EventExitSub:
        LogTraceInfo(0, "frmims->LstImportFields_DblClick", "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "LstImportFields_DblClick", Err.Description, Err.Number)

        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "LstImportFields_DblClick")
        End Select


        Resume EventExitSub
    End Sub

    Private Sub LstImportFields_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstImportFields.Enter
        On Error GoTo ErrHandler
        LogTraceInfo(0, "frmims->LstImportFields_GotFocus", "Function ENTRY")

        ' The default button depends on which list has entries: with fields available, Enter
        ' inserts; with the list empty, Enter removes instead.
        If LstImportFields.Items.Count > 0 Then
            SetDefault(_btnInsert_1, True)
        Else
            SetDefault(BtnRemove, True)
        End If
EventExitSub:
        LogTraceInfo(0, "frmims->LstImportFields_GotFocus", "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "LstImportFields_GotFocus", Err.Description, Err.Number)

        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "LstImportFields_GotFocus")
        End Select


        Resume EventExitSub
    End Sub

    Private Sub LstSelectedFields_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstSelectedFields.SelectedIndexChanged
        LogTraceInfo(0, "frmims->LstSelectedFields_Click", "Function ENTRY")
        Call EnableHelp(LstSelectedFields)
        LogTraceInfo(0, "frmims->LstSelectedFields_Click", "Function EXIT")
    End Sub

    Private Sub LstSelectedFields_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstSelectedFields.DoubleClick
        On Error GoTo ErrHandler
        LogTraceInfo(0, "frmims->LstSelectedFields_DblClick", "Function ENTRY")

        SendKeys.Send("{ENTER}")


EventExitSub:
        LogTraceInfo(0, "frmims->LstSelectedFields_DblClick", "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "LstSelectedFields_DblClick", Err.Description, Err.Number)

        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "LstSelectedFields_DblClick")
        End Select


        Resume EventExitSub
    End Sub

    Private Sub LstSelectedFields_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstSelectedFields.Enter
        On Error GoTo ErrHandler
        LogTraceInfo(0, "frmims->LstSelectedFields_GotFocus", "Function ENTRY")

        ' Mirrors LstImportFields_Enter: with chosen fields present, Enter removes; with none,
        ' Enter inserts.
        If LstSelectedFields.Items.Count > 0 Then
            SetDefault(BtnRemove, True)
        Else
            SetDefault(_btnInsert_1, True)
        End If
EventExitSub:
        LogTraceInfo(0, "frmims->LstSelectedFields_GotFocus", "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "LstSelectedFields_GotFocus", Err.Description, Err.Number)

        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "LstSelectedFields_GotFocus")
        End Select


        Resume EventExitSub
    End Sub

    Private Sub optExcel_Click()
        LogTraceInfo(0, "frmims->optExcel_Click", "Function ENTRY")
        ' Choosing Excel checks the delimiter option _cmbDelimiter_1, the same option that later
        ' keeps TxtDefaultExtension editable for delimited output.
        _cmbDelimiter_1.Checked = True
        LogTraceInfo(0, "frmims->optExcel_Click", "Function EXIT")
    End Sub

    Public Sub mnuFileExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Click
        LogTraceInfo(0, "frmims->mnuFileExit_Click", "Function ENTRY")
        ' Reuses the close button's handler with fresh empty event arguments, so the menu and the
        ' button share one closing path.
        Call BtnClose_Click(BtnClose, New System.EventArgs())
        LogTraceInfo(0, "frmims->mnuFileExit_Click", "Function EXIT")

    End Sub


    Private Sub optFormat_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optFormat_2.Click, _optFormat_0.Click, _optFormat_1.Click


        ' Three radio buttons share this handler, and their Tag must hold a number that matches
        ' one of the format constants or 2.
        Dim Index As Short = CShort(CInt(CType(eventSender, System.Windows.Forms.RadioButton).Tag))
        On Error GoTo ErrHandler
        Dim i As Short
        Dim extension As String
        Dim l_item As String
        Dim l_import_source_id As Integer
        Dim l_import_source_index As Short
        Dim l_import_source_str As String

        'Asign the Layout used to Parse the description
        Dim l_selected_layout As String
        Dim l_selected_size As Short
        Dim l_adddelete As Short

        LogTraceInfo(0, "frmims->optFormat_Click", "Function ENTRY")

        ' Stays "txt" unless the Excel branch changes it to "xls"; it is used later as the
        ' fallback for TxtDefaultExtension.
        extension = "txt"

        l_import_source_index = lstImpSources.SelectedIndex
        If l_import_source_index < 0 Then Exit Sub
        l_import_source_str = GetItemString(lstImpSources, l_import_source_index)
        ' If several gIS entries share the description, the last one wins, and the index becomes
        ' its position in gIS for the extension check at the end.
        For i = LBound(gIS) To UBound(gIS)
            If gIS(i).Description = l_import_source_str Then
                l_import_source_id = gIS(i).Import_Source_ID
                l_import_source_index = i
            End If
        Next i

        'Layout fields

        If CType(eventSender, System.Windows.Forms.RadioButton).Checked Then
            If Index = EXPORT_FORMAT_DELIMITED Then
                FraFieldDelimiter.Visible = True
                fraFixedLength.Visible = False
                ChkCRBetweenRecords.Visible = False
                txtFieldLength.Visible = False
                lblFieldLength.Visible = False
                'For the to up a new position for selected items
                For l_adddelete = 0 To LstSelectedFields.Items.Count - 1
                    l_item = GetItemString(LstSelectedFields, l_adddelete)
                    Call Parse_Selected_Description(l_item, l_selected_layout, l_selected_size)
                    Call SetItemString(LstSelectedFields, l_adddelete, l_selected_layout & Space(40) & "[" & l_selected_size & "]")
                Next l_adddelete


            ElseIf Index = EXPORT_FORMAT_FLE_DEFINED Then
                ' Set to -1, the VB value for True, because every chosen field's size is about to
                ' be rewritten.
                Dirty_flag_Manyside = -1
                FraFieldDelimiter.Visible = False
                fraFixedLength.Visible = True
                ChkCRBetweenRecords.Visible = True
                txtFieldLength.Visible = True

                If Trim(txtFieldLength.Text) = vbNullString Then txtFieldLength.Text = "10"
                lblFieldLength.Visible = True
                'For the to up a new position for selected items
                For l_adddelete = 0 To LstSelectedFields.Items.Count - 1
                    l_item = GetItemString(LstSelectedFields, l_adddelete)
                    Call Parse_Selected_Description(l_item, l_selected_layout, l_selected_size)
                    If IsNumeric(txtFieldLength.Text) Then
                        l_selected_size = CShort(txtFieldLength.Text)
                    Else
                        l_selected_size = DEFAULT_FIELD_LENGTH
                    End If
                    If Index <> EXPORT_FORMAT_FLE_DEFINED Then
                        Call SetItemString(LstSelectedFields, l_adddelete, l_selected_layout & Space(40) & "[" & l_selected_size & "]")
                    Else
                        ' The import action entry is always given length 1, whatever the field
                        ' length box holds.
                        If l_selected_layout = I18N(25, "<Import Action>") Then
                            l_selected_size = 1
                        End If
                        'Save it to list
                        Call SetItemString(LstSelectedFields, l_adddelete, "[" & VB6.Format(l_selected_size, "@@") & "] " & l_selected_layout)
                    End If
                Next l_adddelete
            ElseIf Index = 2 Then
                extension = "xls"
                TxtDefaultExtension.Text = extension
                FraFieldDelimiter.Visible = False
                fraFixedLength.Visible = False
                'For the to up a new position for selected items
                For l_adddelete = 0 To LstSelectedFields.Items.Count - 1
                    l_item = GetItemString(LstSelectedFields, l_adddelete)
                    Call Parse_Selected_Description(l_item, l_selected_layout, l_selected_size)
                    Call SetItemString(LstSelectedFields, l_adddelete, l_selected_layout & Space(40) & "[" & l_selected_size & "]")
                Next l_adddelete
            End If
            ' Runs for any checked option, after all chosen items have been rewritten.
            Call Set_Dirty_flag_OneSide()
        Else
            FraFieldDelimiter.Visible = False
            fraFixedLength.Visible = False
        End If

        Call FormDelimiter()

        ' Fixed length locks the extension box and overwrites it only while Save is enabled.
        ' Delimited output stays editable only when _cmbDelimiter_1 is checked, and Excel always
        ' stays editable.
        If Index = EXPORT_FORMAT_FLE_DEFINED Then
            If BtnSave.Enabled Then TxtDefaultExtension.Text = extension
            TxtDefaultExtension.Enabled = False
        Else
            If Index = EXPORT_FORMAT_DELIMITED Then
                If _cmbDelimiter_1.Checked Then
                    TxtDefaultExtension.Enabled = True
                Else
                    If BtnSave.Enabled Then TxtDefaultExtension.Text = extension
                    TxtDefaultExtension.Enabled = False
                End If
            Else
                TxtDefaultExtension.Enabled = True
            End If
        End If

        ' When the stored default extension is blank, the box falls back to the format's default:
        ' "xls" for Excel and "txt" for anything else.
        If l_import_source_index >= 0 Then
            'If the Default extension was null, assign a extension extension
            If Trim(gIS(l_import_source_index).Default_file_extension) = vbNullString Then
                TxtDefaultExtension.Text = extension
            End If
        End If

        ' When blnClear is set, Save and Cancel end up disabled, whatever the dirty flag step
        ' above did.
        If blnClear Then
            BtnSave.Enabled = False
            BtnCancel.Enabled = False
        End If
EventExitSub:

        LogTraceInfo(0, "frmims->optFormat_Click", "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "optFormat_Click", Err.Description, Err.Number)

        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "optFormat_Click")
        End Select


        Resume EventExitSub
    End Sub

    ''' <summary>
    ''' Loads the selected source's stored settings from gIS into the form's controls, then refills
    ''' the chosen fields list for that source and its file type. Ignore_changes stays set until the
    ''' exit label. Both the normal path and the error path reach that label, which also clears the
    ''' dirty flags and resets the cursor.
    ''' </summary>
    Private Sub Populate_source_details()
        On Error GoTo ErrHandler

        Dim i, l_source_index As Short
        Dim l_source_id As Integer
        Dim l_source_str As String

        Dim l_type_file As Object

        LogTraceInfo(0, "frmims->Populate_source_details", "Function ENTRY")

        Call Say_loading_data()
        l_source_index = lstImpSources.SelectedIndex
        If l_source_index < 0 Then Exit Sub

        l_source_str = GetItemString(lstImpSources, l_source_index)

        ' Uses the same lookup as optFormat_ClickEvent: the last gIS entry with a matching
        ' description supplies both the ID and the array position.
        For i = LBound(gIS) To UBound(gIS)
            If gIS(i).Description = l_source_str Then
                l_source_id = gIS(i).Import_Source_ID
                l_source_index = i
            End If
        Next i

        l_source_str = GetItemString(lstImpSources, l_source_index)
        If l_source_index < 0 Then Exit Sub

        l_source_id = gIS(l_source_index).Import_Source_ID

        Ignore_changes = True

        l_type_file = gIS(l_source_index).Default_file_extension
        'Asign the Extension Predefined
        TxtDefaultExtension.Text = l_type_file

        l_type_file = gIS(l_source_index).Default_receiver_group
        TxtReceiverGroup.Text = l_type_file

        ' The override checkbox can be used only when the source has a default receiver group.
        If l_type_file = "" Then
            ChkAllowOverride.Enabled = False
        Else
            ChkAllowOverride.Enabled = True
        End If

        l_type_file = gIS(l_source_index).File_type

        'Asign the Export Formant
        FraFieldDelimiter.Visible = False
        ' Each case selects its radio button and fills a blank extension or field length with that
        ' format's default. Case 101 selects Excel, and delimited also shows the delimiter frame.
        Select Case l_type_file
            Case EXPORT_FORMAT_FLE_DEFINED
                _optFormat_1.Checked = True
                If Trim(txtFieldLength.Text) = vbNullString Then txtFieldLength.Text = "10"
            Case 101
                _optFormat_2.Checked = True
                If Trim(TxtDefaultExtension.Text) = vbNullString Then TxtDefaultExtension.Text = "xls"
            Case EXPORT_FORMAT_DELIMITED, CShort(IIf(IsNumeric(Me.Text), Me.Text, EXPORT_FORMAT_DELIMITED))
                _optFormat_0.Checked = True
                FraFieldDelimiter.Visible = True

                ' The ASCII value input is disabled unless delimiter option _cmbDelimiter_3 is
                ' checked.
                If Not _cmbDelimiter_3.Checked Then
                    lblAscii.Enabled = False
                    TxtAsciiValue.Enabled = False
                End If

                If Trim(TxtDefaultExtension.Text) = vbNullString Then TxtDefaultExtension.Text = "txt"
        End Select


        l_type_file = gIS(l_source_index).Allow_Override_receiver_group
        ' Stored flags go through Math.Abs, so the VB True value -1 becomes 1 (Checked) and 0
        ' stays Unchecked. Override is also forced off when there is no receiver group.
        If l_type_file = 0 Or Len(TxtReceiverGroup.Text) = 0 Then
            ChkAllowOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            ChkAllowOverride.CheckState = CShort(Math.Abs(l_type_file))
        End If
        l_type_file = gIS(l_source_index).CR_between_records
        ChkCRBetweenRecords.CheckState = CShort(Math.Abs(l_type_file))

        ' Delimiter controls are set before the chosen fields list is refilled, since the refill
        ' uses the source's file type.
        Call Delimiters_show()

        'Show in Selected Display window
        Call Show_import_source_fields_delimited(l_source_id, gIS(l_source_index).File_type)

EventExitSub:
        LogTraceInfo(0, "frmims->Populate_source_details", "Function EXIT")
        Ignore_changes = False
        ' Clearing the flags here means the values just loaded do not count as user edits.
        Call Clear_Dirty_flags()
        Call Say_nothing()
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub


ErrHandler:
        LogTraceError(0, "Populate_source_details", Err.Description, Err.Number)

        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Populate_source_details")

        End Select

        Resume EventExitSub


    End Sub


    ''' <summary>
    ''' Removes every chosen entry whose item data equals Receiver_group_field_ID. A value of 0
    ''' means no such field is defined, so nothing is removed.
    ''' </summary>
    Private Sub Remove_receiver_group()
        On Error GoTo ErrHandler
        Dim i As Short

        LogTraceInfo(0, "frmims->Remove_receiver_group", "Function ENTRY")
        If Receiver_group_field_ID = 0 Then Exit Sub
        ' Walks backward so that RemoveAt does not shift items not yet checked; this also removes
        ' duplicate entries.
        For i = LstSelectedFields.Items.Count - 1 To 0 Step -1
            If GetItemData(LstSelectedFields, i) = Receiver_group_field_ID Then
                Call LstSelectedFields.Items.RemoveAt(CInt(i))
            End If
        Next i

EventExitSub:
        LogTraceInfo(0, "frmims->Remove_receiver_group", "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "Remove_receiver_group", Err.Description, Err.Number)

        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical, "Remove_receiver_group")
        End Select

        Resume EventExitSub
    End Sub
End Class
