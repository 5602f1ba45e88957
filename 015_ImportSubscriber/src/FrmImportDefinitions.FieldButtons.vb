' Handles the buttons and check boxes of the import-definition form that edit and use a field
' layout. Fields move between LstImportFields (available) and LstSelectedFields (chosen), and each
' entry carries its ItemData value across. Every move sets the many-side dirty flag and refreshes
' button state. The source selected in lstImpSources is resolved to an entry of the shared gIS
' array by matching its description, and that entry's ID, file type, extension and description
' feed saving, exporting, importing and testing. Import and test first save pending changes, then
' either write an export file when g_nExportMode is -1 or open a modal import or test form set up
' with the delimiter built by FormDelimiter.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class FrmImportDefinitions
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs either an export or an import for the selected source, depending on g_nExportMode. Any
    ''' error is logged and shown with its number, then control resumes at HandleExit so the exit
    ''' trace and cursor reset still happen.
    ''' </summary>
    Private Sub BtnImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnImport.Click

        On Error GoTo HandleErrors
        Dim nImportSourceIndex As Short
        Dim lImportSourceID As Integer
        Dim iRet As Short
        Dim i As Short
        Dim sImportSourceName As String
        Dim frmImport As FrmImportSubscribers
        Dim FilePath As String
        Dim sMsgBoxText As String

        Dim iProcessTraceMode As Integer
        Dim sProcessTraceCaller As String
        Dim sProcessTraceMesg As String
        ' iProcessTraceMode is never assigned in this method, so LogTraceInfo always receives 0
        ' here and at exit.
        sProcessTraceCaller = "frmims->BtnImport_Click"
        sProcessTraceMesg = "Function ENTRY"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)

        ' A negative SelectedIndex means no source is selected, so nothing is done.
        nImportSourceIndex = CShort(lstImpSources.SelectedIndex)
        If nImportSourceIndex < 0 Then
            Exit Sub
        End If

        sImportSourceName = CStr(Compatibility.VB6.GetItemString(lstImpSources, nImportSourceIndex))
        ' The loop has no early exit, so if several sources share a description the last match
        ' wins. If none matches, the list position itself is kept and used below as the gIS index.
        For i = LBound(gIS) To UBound(gIS)
            If gIS(i).Description = sImportSourceName Then
                lImportSourceID = gIS(i).Import_Source_ID
                nImportSourceIndex = i
            End If
        Next i
        If nImportSourceIndex < 0 Then
            Exit Sub
        End If

        lImportSourceID = gIS(nImportSourceIndex).Import_Source_ID
        ' For file type 1, at least one selected field must have a nonzero length, as counted by
        ' GetNonZeroFields; otherwise the user is told and nothing runs. The second message line
        ' differs only by export or import mode.
        If gIS(nImportSourceIndex).File_type = 1 Then
            If GetNonZeroFields() = 0 Then
                If g_nExportMode = -1 Then
                    sMsgBoxText = I18N(74, "All the selected fields are of Zero length !") & vbCrLf & I18N(75, "Unable to Export !")
                Else
                    sMsgBoxText = I18N(74, "All the selected fields are of Zero length !") & vbCrLf & I18N(76, "Unable to Import !")
                End If
                MsgBox(sMsgBoxText, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
                Exit Sub
            End If

        End If
        ' An enabled Save button marks unsaved edits. Cancel aborts the whole operation; OK
        ' continues to the save call below.
        If BtnSave.Enabled = True Then
            iRet = MsgBox(I18N(77, "Do you want to save the Changes ?"), CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Question, MsgBoxStyle), DOWNLOAD_CAPTION)

            If iRet = MsgBoxResult.Cancel Then
                GoTo HandleExit
            End If
        End If

        ' Reached on every path that gets past the prompt, so the stored definition is brought up
        ' to date before the file is written or the import form is opened.
        Save_data_if_necessary(lImportSourceID, -1)
        If g_nExportMode = -1 Then
            ' ValidateFileName returning True is treated as the file already existing, so the user
            ' must confirm overwriting it; answering No aborts.
            FilePath = GetFilePath()
            If ValidateFileName(FilePath) = True Then
                If MsgBox(FilePath & I18N(78, " already exists.") & vbCrLf & I18N(79, "Do you want to replace it?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, DOWNLOAD_CAPTION) = MsgBoxResult.No Then
                    GoTo HandleExit
                End If
            End If
            If FilePath <> vbNullString Then
                If IsBadFileName(FilePath) Then
                    MsgBox(I18N(80, "Invalid FileName or Path"), MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
                    GoTo HandleExit
                End If
            End If
            ' An empty path ends the export without any message.
            If FilePath = vbNullString Then
                GoTo HandleExit
            End If
            ' The wait cursor stays until HandleExit restores the default. WriteToFile returning 0
            ' gives no message; any other result reports success.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            If WriteToFile(FilePath, lImportSourceID) = 0 Then

            Else
                MsgBox(I18N(81, "Subscribers are exported"), MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION)
            End If
        Else
            ' FormDelimiter fills m_strDelimiter, so it must run before the delimiter is handed to
            ' the import form. The form is shown modally, so this handler continues only after the
            ' import dialog closes.
            FormDelimiter()
            frmImport = New FrmImportSubscribers
            frmImport.SetDelimiter = m_strDelimiter
            frmImport.SetImportSourceId = lImportSourceID
            frmImport.ImpSrcName = gIS(nImportSourceIndex).Description
            frmImport.SetFileExtension = gIS(nImportSourceIndex).Default_file_extension
            frmImport.SetIsPAC = m_bIsPAC
            frmImport.ShowDialog()
        End If

HandleExit:
        sProcessTraceCaller = "frmims->BtnImport_Click"
        sProcessTraceMesg = "Function EXIT"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Exit Sub
HandleErrors:
        Call LogTraceError(0, "BtnImport_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Call MsgBox(CStr(Err.Number) & CStr(vbCr) & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "BtnImport_Click")

                Resume HandleExit
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' Shows the meaning of each Import Action code, with nl.Value separating the lines. The codes
    ''' here are display text only; nothing is checked.
    ''' </summary>
    Private Sub btnImportActionHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnImportActionHelp.Click
        MsgBox(I18N(82, "Import Action is a 1 character field that specifies the action to take with records in the input file") & nl.Value & nl.Value & _
         I18N(83, "0 - Ignore") & nl.Value & _
         I18N(84, "1 - Add only") & nl.Value & _
         I18N(85, "2 - Update only") & nl.Value & _
         I18N(86, "3 - Add/Update") & nl.Value & _
         I18N(87, "4 - Delete") & nl.Value & nl.Value & _
         I18N(88, "[3 - Add/Update] is used if not specified"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
    End Sub
    ''' <summary>
    ''' Moves fields from LstImportFields to LstSelectedFields. iVal picks the mode: 0 inserts the
    ''' selected field at the selected position of LstSelectedFields (or at the top when none is
    ''' selected), 2 appends every available field, and any other value appends only the selected
    ''' field. Every mode except 2 needs a selection in LstImportFields.
    ''' </summary>
    Private Sub BtnInsert_Click(ByVal iVal As Integer)

        On Error GoTo HandleErrors 'MUVC

        Dim iStatIdx As Integer
        Dim nPos As Short
        Dim iLIdx As Short
        Dim iIdx As Integer
        Dim nStart As Integer
        Dim nEnd As Integer
        Dim iCount As Short
        Dim sText As String
        Dim iLength As Short
        Dim iLastIdx As Short

        Dim iProcessTraceMode As Integer
        Dim sProcessTraceCaller As String
        Dim sProcessTraceMesg As String
        sProcessTraceCaller = "frmims->BtnInsert_Click"
        sProcessTraceMesg = "Function ENTRY"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)

        iStatIdx = -1

        iCount = CShort(iVal)

        If (iCount <> 2) And (LstImportFields.SelectedIndex < 0) Then
            Exit Sub
        End If
        If iCount = 0 Then
            If LstSelectedFields.SelectedIndex = -1 Then
                nPos = 0
            Else
                nPos = CShort(LstSelectedFields.SelectedIndex)
            End If
        End If
        ' Mode 2 walks the whole available list; other modes handle only the one selected index.
        ' In mode 2 with an empty list, nEnd is -1, the loop does not run and iStatIdx stays -1,
        ' which clears the selection below.
        If iCount = 2 Then
            nStart = 0
            nEnd = LstImportFields.Items.Count - 1 'End of loop
        Else
            nStart = LstImportFields.SelectedIndex
            nEnd = nStart
        End If

        For iIdx = nStart To nEnd
            ' Formats 0 and 2 never assign iLength in this method, so the entry reads the field
            ' name, 40 spaces and "[0]".
            If (_optFormat_0.Checked = True) Or _optFormat_2.Checked = True Then
                sText = VB6.GetItemString(LstImportFields, iIdx) & Space(40) & "[" & iLength & "]"
            ElseIf _optFormat_1.Checked = True Then
                ' Format 1 takes the length from txtFieldLength when it is numeric, else
                ' DEFAULT_FIELD_LENGTH. The Import Action pseudo-field always gets length 1. Text
                ' outside the Short range makes CShort fail, which lands in the error handler.
                If IsNumeric(txtFieldLength.Text) Then
                    iLength = CShort(txtFieldLength.Text)
                Else
                    iLength = DEFAULT_FIELD_LENGTH
                End If
                If VB6.GetItemString(LstImportFields, iIdx) = I18N(25, "<Import Action>") Then
                    iLength = 1
                End If
                ' The "@@" format right-aligns the length in two characters, so length 5 gives "[
                ' 5] Name" and 120 gives "[120] Name". BtnRemove splits such entries back into
                ' name and length with Parse_Selected_Description.
                sText = "[" & VB6.Format(iLength, "@@") & "] " & VB6.GetItemString(LstImportFields, iIdx)
            End If
            ' In mode 0, nPos advances after each insert so several inserted fields would keep
            ' their order. Other modes append, and nPos is not used.
            If iCount = 0 Then
                LstSelectedFields.Items.Insert(nPos, sText)
                iStatIdx = nPos
            Else
                iStatIdx = LstSelectedFields.Items.Add(sText)
            End If
            nPos = CShort(nPos + 1)
            ' The ItemData value travels with the field, so the moved entry keeps the same
            ' associated value in the selected list.
            VB6.SetItemData(LstSelectedFields, iStatIdx, CInt(VB6.GetItemData(LstImportFields, iIdx)))
        Next 'For iIdx

        ' Mode 2 empties the available list; other modes remove only the moved entry at nStart.
        If iCount = 2 Then
            LstImportFields.Items.Clear()
        Else
            LstImportFields.Items.RemoveAt(nStart)
        End If
        LstSelectedFields.SelectedIndex = iStatIdx
        ' After a single move, the available list reselects the same position, clamped to the new
        ' last item. If the list became empty, iLastIdx is -1 and the selection is cleared. For
        ' example, moving index 4 of 5 items leaves 4 items, so index 3 is selected.
        If iCount <> 2 Then
            iLIdx = CShort(nStart)
            iLastIdx = CShort(LstImportFields.Items.Count - 1)
            If iLIdx > iLastIdx Then
                LstImportFields.SelectedIndex = iLastIdx
            ElseIf iLIdx <> -1 Then
                LstImportFields.SelectedIndex = iLIdx
            ElseIf ((m_lCtIndex <> -1) And (m_lCtIndex < LstImportFields.Items.Count)) Then
                LstImportFields.SelectedIndex = m_lCtIndex
            End If
        End If

        SetListboxScrollbar(LstSelectedFields)
        SetListboxScrollbar(LstImportFields)

' Runs after success and after errors alike, so the dirty flag and button states are refreshed
' even if the move stopped partway.
HandleExit:
        Set_Dirty_flag_ManySide()
        Update_field_button_status()

        sProcessTraceCaller = "frmims->BtnInsert_Click"
        sProcessTraceMesg = "Function EXIT"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)
        Exit Sub

HandleErrors:

        Call LogTraceError(0, "BtnInsert_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else

                Call MsgBox(CStr(Err.Number) & CStr(vbCr) & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "BtnInsert_Click")
                Resume HandleExit
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' Moves the selected entry of LstSelectedFields back to the end of LstImportFields, not to its
    ''' former position.
    ''' </summary>
    Private Sub BtnRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnRemove.Click

        On Error GoTo HandleErrors

        Dim iIdx As Integer
        Dim nStatIdx As Short
        Dim sText As String
        Dim iLength As Short
        Dim iSIdx As Short

        Dim iProcessTraceMode As Integer
        Dim sProcessTraceCaller As String
        Dim sProcessTraceMesg As String
        sProcessTraceCaller = "frmims->BtnRemove_Click"
        sProcessTraceMesg = "Function ENTRY"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)

        If LstSelectedFields.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Splits the displayed "[len] name" text into the bare name (sText) and the length. Only
        ' the name goes back to the available list, and the ItemData value is copied across.
        Parse_Selected_Description(VB6.GetItemString(LstSelectedFields, LstSelectedFields.SelectedIndex), sText, iLength)

        iIdx = LstImportFields.Items.Add(sText)
        VB6.SetItemData(LstImportFields, iIdx, CInt(VB6.GetItemData(LstSelectedFields, LstSelectedFields.SelectedIndex)))
        LstImportFields.SelectedIndex = iIdx
        ' The removed position is kept so the selection stays at the same place, clamped to the
        ' new last item. Removing the only entry leaves iSIdx at -1; since 0 > -1, the selection
        ' is set to -1, which clears it.
        nStatIdx = CShort(LstSelectedFields.SelectedIndex)
        LstSelectedFields.Items.RemoveAt(LstSelectedFields.SelectedIndex)
        iSIdx = CShort(LstSelectedFields.Items.Count - 1)
        If nStatIdx > iSIdx Then
            LstSelectedFields.SelectedIndex = iSIdx
        Else
            LstSelectedFields.SelectedIndex = nStatIdx
        End If

        SetListboxScrollbar(LstSelectedFields)
        SetListboxScrollbar(LstImportFields)
HandleExit:
        Set_Dirty_flag_ManySide()
        Update_field_button_status()
        Call LogTraceInfo(iProcessTraceMode, "frmims->BtnRemove_Click", "Function EXIT")
        Exit Sub

HandleErrors:

        Call LogTraceError(0, "BtnRemove_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else

                MsgBox(CStr(Err.Number) & CStr(vbCr) & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "BtnRemove_Click")
                Resume HandleExit
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' Moves every selected field back to the available list in its current order, then empties
    ''' LstSelectedFields.
    ''' </summary>
    Private Sub BtnRemoveAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnRemoveAll.Click

        On Error GoTo HandleErrors

        Dim nIdx As Short
        Dim nStatIdx As Integer
        Dim sText As String
        Dim iLength As Short


        Dim iProcessTraceMode As Integer
        Dim sProcessTraceCaller As String
        Dim sProcessTraceMesg As String
        sProcessTraceCaller = "frmims->BtnRemoveAll_Click"
        sProcessTraceMesg = "Function ENTRY"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)

        ' Nothing happens unless some entry of LstSelectedFields is selected, even when the list
        ' has items.
        If LstSelectedFields.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Items are copied first and the list is cleared only after the loop, so the indices stay
        ' valid while iterating.
        For nIdx = 0 To LstSelectedFields.Items.Count - 1

            Parse_Selected_Description(VB6.GetItemString(LstSelectedFields, nIdx), sText, iLength)

            nStatIdx = LstImportFields.Items.Add(sText)
            VB6.SetItemData(LstImportFields, nStatIdx, CInt(VB6.GetItemData(LstSelectedFields, nIdx)))
            LstImportFields.SelectedIndex = nStatIdx
        Next

        ' The available list has at least one item at this point, since at least one entry was
        ' just moved into it, so index 0 is valid.
        LstSelectedFields.Items.Clear()
        LstImportFields.SelectedIndex = 0

        SetListboxScrollbar(LstSelectedFields)
        SetListboxScrollbar(LstImportFields)
HandleExit:
        Set_Dirty_flag_ManySide()
        Update_field_button_status()

        Call LogTraceInfo(iProcessTraceMode, "frmims->BtnRemoveAll_Click", "Function EXIT")
        Exit Sub

HandleErrors:

        Call LogTraceError(0, "BtnRemoveAll_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Call MsgBox(CStr(Err.Number) & CStr(vbCr) & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "BtnRemoveAll_Click")
                Resume HandleExit
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' Saves the definition of the current source, then enables Import and Test only when at least
    ''' one field is selected.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnSave.Click
        Dim lImportSourceID As Integer

        On Error GoTo HandleError
        Dim i As Short
        Dim nImportSourceIndex As Short
        Dim sImportSourceName As String
        Dim iProcessTraceMode As Integer
        Dim sProcessTraceCaller As String
        Dim sProcessTraceMesg As String
        sProcessTraceCaller = "frmims->BtnSave_Click"
        sProcessTraceMesg = "Function ENTRY"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)

        ' When mDataControl is nonzero the source lookup is skipped, and lImportSourceID stays 0
        ' for the save call.
        If mDataControl <> 0 Then
        Else
            nImportSourceIndex = CShort(lstImpSources.SelectedIndex)
            If nImportSourceIndex < 0 Then
                Exit Sub
            End If
            sImportSourceName = CStr(Compatibility.VB6.GetItemString(lstImpSources, nImportSourceIndex))
            ' Same description lookup as in BtnImport_Click: the last match wins, and with no
            ' match the list position is used as the gIS index.
            For i = LBound(gIS) To UBound(gIS)
                If gIS(i).Description = sImportSourceName Then
                    lImportSourceID = gIS(i).Import_Source_ID
                    nImportSourceIndex = i
                End If
            Next i
            If nImportSourceIndex = -1 Then
                Exit Sub
            End If
            lImportSourceID = gIS(nImportSourceIndex).Import_Source_ID
        End If

        ' Ignore_changes is set to -1 around the save and the button update, and set back to 0
        ' after them.
        Ignore_changes = -1

        Call Save_data_if_necessary(lImportSourceID, -1)

        If LstSelectedFields.Items.Count > 0 Then
            BtnImport.Enabled = True
            BtnTest.Enabled = True
        Else
            BtnImport.Enabled = False
            BtnTest.Enabled = False
        End If

        Ignore_changes = 0

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        sProcessTraceCaller = "frmims->BtnSave_Click"
        sProcessTraceMesg = "Function EXIT"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)

        Exit Sub
HandleError:
        Call LogTraceError(0, "BtnSave_Click", Err.Description, Err.Number)
        Call MsgBox(CStr(Err.Number) & CStr(vbCr) & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "BtnSave_Click")
    End Sub

    ''' <summary>
    ''' Opens the test form for the selected source. The file type comes from whichever format
    ''' option is checked: option 1 gives 1, 0 gives 0 and 2 gives 2. With none checked, FileType
    ''' stays 0.
    ''' </summary>
    Private Sub BtnTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnTest.Click

        On Error GoTo HandleErrors

        Dim nImportSourceIndex As Short
        Dim lImportSourceID As Integer
        Dim i As Short
        Dim frmTest As FrmTestDelimited
        Dim FileType As Short
        Dim sImportSourceName As String


        Dim iProcessTraceMode As Integer
        Dim sProcessTraceCaller As String
        Dim sProcessTraceMesg As String
        sProcessTraceCaller = "frmims->BtnTest_Click"
        sProcessTraceMesg = "Function ENTRY"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)


        nImportSourceIndex = CShort(lstImpSources.SelectedIndex)
        If nImportSourceIndex < 0 Then
            Exit Sub
        End If

        sImportSourceName = CStr(Compatibility.VB6.GetItemString(lstImpSources, nImportSourceIndex))
        For i = LBound(gIS) To UBound(gIS)
            If gIS(i).Description = sImportSourceName Then
                lImportSourceID = gIS(i).Import_Source_ID
                nImportSourceIndex = i
            End If
        Next i

        If _optFormat_1.Checked = True Then
            FileType = 1
        ElseIf _optFormat_0.Checked = True Then
            FileType = 0
        ElseIf _optFormat_2.Checked = True Then
            FileType = 2
        End If

        If nImportSourceIndex < 0 Then
            Exit Sub
        End If

        ' The delimiter must be built before it is handed over. The test form is registered as
        ' owned while it is shown modally, then removed and disposed once the dialog closes.
        FormDelimiter()
        frmTest = New FrmTestDelimited

        frmTest.SetDelimeter = m_strDelimiter
        frmTest.SetFileExtension = gIS(nImportSourceIndex).Default_file_extension

        frmTest.SetFileType = FileType
        frmTest.SetImportSourceId = gIS(nImportSourceIndex).Import_Source_ID
        frmTest.ImpSrcName = gIS(nImportSourceIndex).Description
        frmTest.SetIsPAC = m_bIsPAC
        AddOwnedForm(frmTest)
        frmTest.ShowDialog()
        RemoveOwnedForm(frmTest)
        frmTest.Dispose()
HandleExit:
        Call LogTraceInfo(iProcessTraceMode, "frmims->BtnTest_Click", "Function EXIT")
        Exit Sub

HandleErrors:
        ' Logs the error, shows its number and text, and resumes at HandleExit so the exit trace
        ' is still written.
        Call LogTraceError(0, "BtnTest_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & CStr(vbCr) & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "BtnTest_Click")
                Resume HandleExit
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' Toggling this option sets the one-side dirty flag, as distinct from the many-side flag that
    ''' field-list edits set.
    ''' </summary>
    Private Sub ChkAllowOverride_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkAllowOverride.Click

        On Error GoTo HandleErrors


        Dim iProcessTraceMode As Integer
        Dim sProcessTraceCaller As String
        Dim sProcessTraceMesg As String
        sProcessTraceCaller = "frmims->ChkAllowOverride_Click"
        sProcessTraceMesg = "Function ENTRY"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)

        Call Set_Dirty_flag_OneSide()

HandleExit:
        Call LogTraceInfo(iProcessTraceMode, "frmims->ChkAllowOverride_Click", "Function EXIT")
        Exit Sub

HandleErrors:
        Call LogTraceError(0, "ChkAllowOverride_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & CStr(vbCr) & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ChkAllowOverride_Click")
                Resume HandleExit
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' Like the override check box, this only sets the one-side dirty flag, with the usual entry
    ''' and exit tracing.
    ''' </summary>
    Private Sub ChkCRBetweenRecords_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChkCRBetweenRecords.Click

        On Error GoTo HandleErrors


        Dim iProcessTraceMode As Integer
        Dim sProcessTraceCaller As String
        Dim sProcessTraceMesg As String
        sProcessTraceCaller = "frmims->ChkCRBetweenRecords_Click"
        sProcessTraceMesg = "Function ENTRY"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)

        Call Set_Dirty_flag_OneSide()

HandleExit:
        Call LogTraceInfo(iProcessTraceMode, "frmims->ChkCRBetweenRecords_Click", "Function EXIT")
        Exit Sub

HandleErrors:
        Call LogTraceError(0, "ChkCRBetweenRecords_Click", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & CStr(vbCr) & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ChkCRBetweenRecords_Click")
                Resume HandleExit
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' Sets which buttons and frames are enabled. iVal 1 enables editing and both frames but
    ''' disables Import. Values 2 and 3 decide from whether any sources and selected fields exist,
    ''' and only 3 also sets BtnTest. Any other value changes nothing.
    ''' </summary>
    Private Sub Check_Controls(ByVal iVal As Integer)

        On Error GoTo HandleErrors

        Dim iProcessTraceMode As Integer
        Dim sProcessTraceCaller As String
        Dim sProcessTraceMesg As String
        sProcessTraceCaller = "frmims->Check_Controls"
        sProcessTraceMesg = "Function ENTRY"
        Call LogTraceInfo(iProcessTraceMode, sProcessTraceCaller, sProcessTraceMesg)

        If iVal = 1 Then
            BtnEdit.Enabled = True
            BtnDelete.Enabled = True
            FrmSelFields.Enabled = True
            FrmFieldDefinitions.Enabled = True
            BtnImport.Enabled = False
        ElseIf iVal = 2 Then
            ' With no sources, editing, deletion and both frames are disabled. With sources,
            ' Import is enabled only when at least one field is selected; for example, 2 sources
            ' and 0 selected fields leave Edit enabled but Import disabled.
            If lstImpSources.Items.Count > 0 Then
                BtnEdit.Enabled = True
                BtnDelete.Enabled = True
                FrmSelFields.Enabled = True
                FrmFieldDefinitions.Enabled = True
                If LstSelectedFields.Items.Count > 0 Then
                    BtnImport.Enabled = True
                Else
                    BtnImport.Enabled = False
                End If
            Else
                BtnEdit.Enabled = False
                BtnDelete.Enabled = False
                FrmSelFields.Enabled = False
                FrmFieldDefinitions.Enabled = False
                BtnImport.Enabled = False
            End If
        ElseIf iVal = 3 Then
            ' Same rules as mode 2, except that BtnTest follows BtnImport in every branch.
            If lstImpSources.Items.Count > 0 Then
                BtnEdit.Enabled = True
                BtnDelete.Enabled = True
                FrmSelFields.Enabled = True
                FrmFieldDefinitions.Enabled = True
                If LstSelectedFields.Items.Count > 0 Then
                    BtnImport.Enabled = True
                    BtnTest.Enabled = True
                Else
                    BtnImport.Enabled = False
                    BtnTest.Enabled = False
                End If
            Else
                BtnEdit.Enabled = False
                BtnDelete.Enabled = False
                FrmSelFields.Enabled = False
                FrmFieldDefinitions.Enabled = False
                BtnTest.Enabled = False
                BtnImport.Enabled = False
            End If
        End If
HandleExit:
        Call LogTraceInfo(iProcessTraceMode, "frmims->Check_Controls", "Function EXIT")
        Exit Sub

HandleErrors:
        ' Errors are logged and shown, then control resumes at HandleExit so the exit trace is
        ' still written.
        Call LogTraceError(0, "Check_Controls", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                MsgBox(CStr(Err.Number) & CStr(vbCr) & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Check_Controls")
                Resume HandleExit
        End Select
        Exit Sub
    End Sub
End Class
