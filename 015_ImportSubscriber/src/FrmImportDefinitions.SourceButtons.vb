Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class FrmImportDefinitions
	Inherits System.Windows.Forms.Form
	'**|
	'**| Name:      frmims
	'**| Abstract:  Import Subscriber table/field maintenance screen.
	'**|            This screen allows the user to maintain the
	'**|            import source tables and fields.
	'**|
#If Not UNIT_TEST_SETUP Then 'DO NOT UNIT TEST THIS FORM 
    ''' <summary>
    ''' Counts the selected-fields list, not the import source list.
    ''' </summary>
    Public ReadOnly Property CurrentImportSourceListItemsCount() As Integer
        Get
            Return LstSelectedFields.Items.Count
        End Get
    End Property

    Private Sub BtnAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnAdd.Click
        On Error GoTo ErrHandler
        Dim id_no As Integer
        Dim AddEditForm As FrmAddEdit
        Dim tempStr As String

        Const ThisMethod As String = "frmims->BtnAdd_Click"

        LogTraceInfo(0, ThisMethod, "Function ENTRY")

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        AddEditForm = New FrmAddEdit
        AddEditForm.Tag = I18N(6, "Add") 'Add
        AddEditForm.ShowDialog()
        If AddEditForm.ActionComplete = 1 Then    'Add was successful
            id_no = AddEditForm.SetImportSID  'Get the import source dbid (new one)
            LogTraceInfo(0, ThisMethod, "id = " & id_no)
            If id_no > 0 Then
                tempStr = AddEditForm.SetDesc 'Get the import source description
                LogTraceInfo(0, ThisMethod, "tempStr = " & tempStr)
                gISCount = gISCount + 1
                LogTraceInfo(0, ThisMethod, "gISCount = " & gISCount)
                ' Grows gIS by one while keeping existing entries; slot gISCount - 1 is the new
                ' source.
                ReDim Preserve gIS(gISCount - 1)
                gIS(gISCount - 1).Import_Source_ID = id_no
                gIS(gISCount - 1).Description = tempStr
                'Set default values
                If g_nExportMode = -1 Then 'TWOSIDES
                    gIS(gISCount - 1).File_type = 0 'delimited
                Else 'One side
                    gIS(gISCount - 1).File_type = 0
                End If
                LogTraceInfo(0, ThisMethod, "gIS(gISCount - 1).File_type = " & gIS(gISCount - 1).File_type)
                gIS(gISCount - 1).Delimiters = ","
                LogTraceInfo(0, ThisMethod, "gIS(gISCount - 1).File_type = " & gIS(gISCount - 1).Delimiters)
                ' -1 is the VB True value, so new sources expect a line break between records.
                gIS(gISCount - 1).CR_between_records = -1 'Be realistic
                gIS(gISCount - 1).Allow_Override_receiver_group = 0 ' Default to False
                ' The list is cleared before SetInitialValues refills it, so entries are not
                ' listed twice.
                lstImpSources.Items.Clear()
                SetInitialValues()
            End If
        End If
        ' These steps run even when the add was cancelled or returned no id.
        Ignore_changes = 0
        Clear_Dirty_flags()
        Check_Controls((1)) 'CHANGE STATUS OF CONTROLS
        Dim newInd As Short
        ' Selects the last entry in the list. With an empty list this is -1, which clears the
        ' selection.
        newInd = lstImpSources.Items.Count - 1
        lstImpSources.SelectedIndex = newInd 'show new import source selected in listbox
        ' In two-sided mode (-1) the one-side dirty flag is forced on so the checkbox does not
        ' disable Save.
        If g_nExportMode = -1 Then
            Dirty_flag_OneSide = TRUE 'To not disable save button with checkbox when bothsides
        End If
        SetListboxScrollbar(lstImpSources)
        SetListboxScrollbar(LstSelectedFields)
ExitProcedure:
        LogTraceInfo(0, ThisMethod, "Function EXIT")
        Exit Sub
' Every error is logged and shown, then execution resumes at ExitProcedure so the exit trace is
' still written.
ErrHandler:
        LogTraceError(0, "BtnAdd_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "BtnAdd_Click")
                'added MsgBox here due to the omission of Errors.rc entry for Import/Export Systems
        End Select
        Resume ExitProcedure
        Resume
    End Sub

    Private Sub BtnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnCancel.Click
        On Error GoTo ErrHandler
        Const ThisMethod As String = "frmims->BtnCancel_Click"

        LogTraceInfo(0, ThisMethod, "Function ENTRY")
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Cancel reloads the details of the current source into the controls.
        Populate_source_details()
ExitProcedure:
        ' The cursor is reset here so the error path, which resumes at ExitProcedure, also
        ' restores it.
        Cursor.Current = System.Windows.Forms.Cursors.Default
        LogTraceInfo(0, ThisMethod, "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "BtnCancel_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "BtnCancel_Click")
                'added MsgBox here due to the omission of Errors.rc entry for Import/Export Systems
        End Select
        Resume ExitProcedure
        Resume

    End Sub

    Private Sub BtnClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnClear.Click
        On Error GoTo ErrHandler
        Const ThisMethod As String = "frmims->BtnClear_Click"

        LogTraceInfo(0, ThisMethod, "Function ENTRY")
        ' Selects the first source; with an empty list nothing happens.
        If lstImpSources.Items.Count >= 1 Then
            lstImpSources.SetSelected(0, True)
        End If
ExitProcedure:
        LogTraceInfo(0, ThisMethod, "Function EXIT")
        Exit Sub
ErrHandler:
        LogTraceError(0, "BtnClear_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "BtnClear_Click")
                'added MsgBox here due to the omission of Errors.rc entry for Import/Export Systems
        End Select
        Resume ExitProcedure
    End Sub

    Private Sub BtnClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnClose.Click
        On Error GoTo ErrHandler
        Const ThisMethod As String = "frmims->BtnClose_Click"

        LogTraceInfo(0, ThisMethod, "Function ENTRY")
        Me.Close()

ExitProcedure:
        LogTraceInfo(0, ThisMethod, "Function EXIT")
        Exit Sub

ErrHandler:
        LogTraceError(0, "BtnClose_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "BtnClose_Click")
                'added MsgBox here due to the omission of Errors.rc entry for Import/Export Systems
        End Select
        Resume ExitProcedure
        Resume
    End Sub

    Private Sub BtnDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnDelete.Click
        On Error GoTo ErrHandler
        Dim selIndex As Short
        Dim response As Short
        Dim id_no As Integer
        Dim ii As Short
        Dim tempStr As String
        Dim delete_name As String

        Const ThisMethod As String = "frmims->BtnDelete_Click"

        LogTraceInfo(0, ThisMethod, "Function ENTRY")

        If lstImpSources.SelectedIndex <= -1 Then 'No item selected, exit
            Exit Sub
        End If
        selIndex = lstImpSources.SelectedIndex
        If selIndex < 0 Then Exit Sub
        tempStr = VB6.GetItemString(lstImpSources, CInt(selIndex))
        ' Maps the list entry to its gIS slot by description, so selIndex changes from a list
        ' index to an array index. With duplicate descriptions the last match wins; with no match
        ' selIndex keeps the list index.
        For ii = LBound(gIS) To UBound(gIS)
            If gIS(ii).Description = tempStr Then
                id_no = gIS(ii).Import_Source_ID
                selIndex = ii
            End If
        Next ii
        ' Falls back to generic wording in the confirmation when the description is DBNull.
        If IsDBNull(gIS(selIndex).Description) Then
            delete_name = "this import source"
        Else
            delete_name = Trim(gIS(selIndex).Description)
        End If
        response = MsgBox(I18N(72, "Delete") & " " & delete_name & " ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, I18N(73, "Delete Import Source")) 'Delete, Delete Import Source
        If response = MsgBoxResult.Ok Then
            'User chose OK, Delete was clicked, Delete the record
            BtnSave.Enabled = False
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Delete_import_source(selIndex) 'Remove the import source from the database
            lstImpSources.Items.Clear() 'Clear the listbox
            'Redim array to current gISCount
            If gISCount <> 0 Then
                ' Trims gIS to gISCount entries after Delete_import_source, or sets it to Nothing
                ' when none remain.
                ReDim Preserve gIS(gISCount - 1)
            Else
                gIS = Nothing
            End If
            SetInitialValues() 'Refill listbox
            Check_Controls(CShort(2)) 'Set control status
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
        'Set up for proper item to be selected in list box
        If gISCount Then 'Some records left
            BtnSave.Enabled = False
            ' selIndex is now the array slot of the deleted source. If it equals the new count,
            ' the deleted entry was last, so the one before it is selected; e.g. 3 sources, slot 2
            ' deleted, count 2, slot 1 selected.
            If selIndex = gISCount Then 'The last one was deleted or more than one row_count value has no matching record
                lstImpSources.SelectedIndex = selIndex - 1
                lPrevIndex = selIndex - 1
            ElseIf selIndex < lstImpSources.Items.Count Then 'Middle row
                lPrevIndex = selIndex
                lstImpSources.SelectedIndex = selIndex
            Else 'Unknown
                lPrevIndex = 0
                If lstImpSources.Items.Count > 0 Then
                    lstImpSources.SelectedIndex = 0
                End If
            End If
        Else 'No records left in the database
            gIS = Nothing
            lstImpSources.Focus()
        End If
        If lstImpSources.Items.Count <= 0 Then
            LstImportFields.Items.Clear()
            LstSelectedFields.Items.Clear()
        End If
        SetListboxScrollbar(lstImpSources)


ExitProcedure:
        LogTraceInfo(0, ThisMethod, "Function EXIT")
        Exit Sub
ErrHandler:
        LogTraceError(0, "BtnDelete_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "BtnDelete_Click")
                'added MsgBox here due to the omission of Errors.rc entry for Import/Export Systems
        End Select
        Resume ExitProcedure
        Resume
    End Sub

    Private Sub BtnEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnEdit.Click
        On Error GoTo ErrHandler
        Dim selIndex As Short
        Dim id_no As Integer
        Dim ii As Short
        Dim AddEditForm As FrmAddEdit
        Dim tempStr As String

        Const ThisMethod As String = "frmims->BtnEdit_Click"

        LogTraceInfo(0, ThisMethod, "Function ENTRY")

        selIndex = lstImpSources.SelectedIndex
        If selIndex < 0 Then Exit Sub
        tempStr = VB6.GetItemString(lstImpSources, CInt(selIndex))
        ' Same description lookup as delete: selIndex becomes the gIS slot, and the last duplicate
        ' wins.
        For ii = LBound(gIS) To UBound(gIS)
            If gIS(ii).Description = tempStr Then
                id_no = gIS(ii).Import_Source_ID
                selIndex = ii
            End If
        Next ii
        If selIndex < 0 Then Exit Sub
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        AddEditForm = New FrmAddEdit
        AddEditForm.SetImportSID = gIS(selIndex).Import_Source_ID 'Pass the import source dbid for editing
        AddEditForm.Tag = I18N(9, "Edit") 'Edit
        ' Prefills the edit dialog with the current description; the id passed above tells the
        ' dialog which record to edit.
        AddEditForm.TxtDescription.Text = gIS(selIndex).Description
        AddEditForm.ShowDialog()
        If AddEditForm.ActionComplete = 1 Then   'Edit was successful
            ' The array is updated before the list is rebuilt, so the refilled list shows the new
            ' description.
            gIS(selIndex).Description = AddEditForm.SetDesc 'Get the import source description
            lstImpSources.Items.Clear()
            SetInitialValues()
        End If
        SetListboxScrollbar(lstImpSources)

ExitProcedure:
        LogTraceInfo(0, ThisMethod, "Function EXIT")
        Exit Sub
ErrHandler:
        LogTraceError(0, "BtnEdit_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Critical, "BtnEdit_Click")
                'added MsgBox here due to the omission of Errors.rc entry for Import/Export Systems
        End Select
        Resume ExitProcedure
        Resume
    End Sub

    Private Sub mnuHelpInfo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpInfo.Click
        Call New ShowAboutBox.clsAboutBox().Show()
    End Sub
#End If
End Class
