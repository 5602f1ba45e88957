' Exports and imports operator accounts as WDL files for the operator form, and also tracks
' unsaved privilege changes and gives type-ahead search in the groups combo box. Export loads the
' selected operator through clsOperator, builds a default file name from the operator name and
' writes the bytes returned by ExportFile to the file picked in the save dialog. Import reads the
' chosen file into a byte array and passes it with mobjSession to ImportFile. The returned code
' either produces a message or adds and selects an operator in lstOperators. Both paths record the
' current directory first and restore it when they leave.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmOperators
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Does nothing while mDisplaying_user_privileges is set. Otherwise the first change shows
	''' LblSaveChanges, sets Privilig_changes_made and makes btnupdate the enabled default button,
	''' but only if btnupdate is visible. Later changes find the label already visible and skip that
	''' block.
	''' </summary>
	Private Sub checkOtherAccess(ByVal index As Short, ByVal value As Integer)

		If mDisplaying_user_privileges Then Exit Sub
		
		If btnupdate.Visible = True Then
			If Not LblSaveChanges.Visible Then
				LblSaveChanges.Visible = True
				Privilig_changes_made = True
				btnupdate.Enabled = True
                VB6.SetDefault(btnupdate, True)
			End If
		End If

		'If the user is turning off enumeration then turn off interrogation
		If index = 7 Then
			If value = False Then _chkOtherAccess_8.Checked = False
		End If

		'If the user is turning on interrogation then turn on enumeration
		If index = 8 Then
			If value = True Then _chkOtherAccess_7.Checked = True
		End If
	End Sub

	''' <summary>
	''' Uses the same first-change-only save flagging as checkOtherAccess, but without any linked
	''' boxes.
	''' </summary>
	Private Sub checkSubAccess()
		If mDisplaying_user_privileges Then Exit Sub

		If btnupdate.Visible = True Then
			If Not LblSaveChanges.Visible Then
				LblSaveChanges.Visible = True
				Privilig_changes_made = True
				btnupdate.Enabled = True
                VB6.SetDefault(btnupdate, True)
			End If
		End If
	End Sub

	''' <summary>
	''' Clears the group list and sets the query text. Any error is reported under the
	''' form-qualified name.
	''' </summary>
	Private Sub cmbgroups_fill()
		Dim SqlStr As String

		On Error GoTo cmbgroups_fill_Error

		cmbgroups.Items.Clear()

		SqlStr = "SELECT name, group_id FROM groups"
GetOut: 
        Exit Sub
cmbgroups_fill_Error:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.cmbgroups_fill")
        End Select
        Resume GetOut
	End Sub

    ''' <summary>
    ''' Type-ahead search for cmbgroups: characters "0" through "z" (codes 48 to 122) are added to
    ''' KeyString, and KeyString is searched through a window message.
    ''' </summary>
    Private Sub cmbgroups_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmbgroups.KeyPress
        Dim Keyascii As Short = Asc(eventArgs.KeyChar)
        Static KeyHitDate As Double
        Static KeyString As String

        On Error GoTo KeyPress_Error

        Select Case Keyascii
            Case 48 To 122
                ' KeyString and KeyHitDate are Static, so they keep their values between key
                ' presses. The buffer is cleared whenever the current time is later than the
                ' stored time.
                If Now > Date.FromOADate(KeyHitDate + 0) Then KeyString = vbNullString
                KeyString = KeyString & Chr(Keyascii)
                Dim i As Short = mobjGUI.GUISendMessagebyString(cmbgroups.Handle.ToInt32, &H14C, -1, KeyString)
                ' A result of -1 means no match, so the selection stays as it was.
                If i <> -1 Then cmbgroups.SelectedIndex = i
                KeyHitDate = Now.ToOADate
                ' Setting Keyascii to 0 marks the key as consumed, so SetKey sets Handled and the
                ' character is not also typed into the box.
                Keyascii = 0
        End Select
GetOut:
        GoTo SetKey
KeyPress_Error:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "cmbgroups_KeyPress")
        End Select
        Resume GetOut
SetKey:
        eventArgs.KeyChar = Chr(Keyascii)
        If Keyascii = 0 Then
            eventArgs.Handled = True
        End If
        Exit Sub

	End Sub

	''' <summary>
	''' Tests a name by creating the file in the current directory and deleting it again. An
	''' existing file with that name is taken as a good name and left untouched. Any error on the way returns True.
	''' </summary>
	Private Function IsBadFileName(ByRef strFileName As String) As Boolean
        ' The name is resolved against the current directory. If the name does not exist yet, a
        ' file is created empty and then deleted, so an accepted name leaves nothing behind.
        Dim FileNum As Integer

        On Error GoTo Err_Handler

        If System.IO.File.Exists(strFileName) Then Return False
        FileNum = FreeFile()
        FileOpen(FileNum, strFileName, OpenMode.Output)
        FileClose(FileNum)

        Kill(strFileName)
        Return False

Err_Handler: 'Raise an 'error.
        If Err.Number = Err.Number Then
            Return True
        Else
            MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "IsBadFileName")
        End If


	End Function

    Private Sub CmdExport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExport.Click
        Dim FielNum As Short
        Dim bytFileData() As Byte
        Dim stBadFileName As Boolean
        Dim ExportDBName As String
        Dim ExportFileName As String
        Dim rep As Short
        Dim User_id As Integer
        Dim CurrPath As String

        On Error GoTo CmdExport_Click_Error

        ' Any id of 0 or below shows resource message 750 and nothing is exported. The operator
        ' that is actually loaded comes from the item data of the current lstOperators selection.
        Select Case SelectedOperatorId
            Case Is <= 0
                strResInfo = mobjCompassErrRes.Description(750)
                MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
            Case Else
                mDisplayOperator = New CompassStationServer.clsOperator
                User_id = VB6.GetItemData(lstOperators, lstOperators.SelectedIndex)
                mDisplayOperator.Load(User_id)
                ExportDBName = ""
                If Not (IsDBNull(mDisplayOperator.Name) And IsNothing(mDisplayOperator.Name)) Then
                    ExportDBName = mDisplayOperator.Name
                End If
                ' Only the first eight characters are kept, so "Administrator" becomes "Administ"
                ' and "Administ.wdl" is tested.
                If Len(ExportDBName) > 8 Then
                    ExportDBName = VB.Left(ExportDBName, 8)
                End If
                stBadFileName = IsBadFileName(ExportDBName & ".wdl")
                If stBadFileName = True Then
                    ' A name that fails the test is dropped, and the dialog then offers just
                    ' ".WDL".
                    ExportDBName = vbNullString
                End If
                If ExportDBName = "\" Or ExportDBName = "/" Then ExportDBName = vbNullString

                ' The save dialog can change the current directory, so it is recorded here and
                ' restored at End_Lable.
                CurrPath = CurDir()
retry:

                CMDialog1Save.DefaultExt = "WDL"
                CMDialog1Save.Title = I18N(30, "Save Exported Operator As")
                CMDialog1Save.Filter = "WDL Account (*.WDL)|*.WDL|All files (*.*)|*.*"
                ' The dialog's own overwrite prompt is off because the code asks its own
                ' translated question just below.
                CMDialog1Save.OverwritePrompt = False
                CMDialog1Save.CheckPathExists = True
                CMDialog1Save.FileName = ExportDBName & ".WDL"
                If CMDialog1Save.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
                ExportFileName = CMDialog1Save.FileName
                If Dir(ExportFileName) <> "" Then
                    rep = MsgBox(I18N(31, "Do you want to replace the file ") & ExportFileName & "?", MsgBoxStyle.YesNo, "Export Operator")
                    If rep = MsgBoxResult.No Then
GoTo_Cancel:
                        ' Answering No skips the write but still runs the directory restore and
                        ' the reload at End_Lable.
                        GoTo End_Lable
                    End If
                End If
                bytFileData = mDisplayOperator.ExportFile(User_id)
                ' The old file is deleted first, because Binary mode writes over an existing file
                ' without truncating it and would leave trailing bytes from a longer file.
                If Dir(ExportFileName) <> "" Then Kill(ExportFileName)
                FielNum = FreeFile()
                FileOpen(FielNum, ExportFileName, OpenMode.Binary)
                FilePut(FielNum, bytFileData)
                FileClose(FielNum)
End_Lable:
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' ChDir with the full path sets the drive too.
                ChDir(CurrPath)
                Me.Cursor = System.Windows.Forms.Cursors.Default
                mDisplayOperator.Load(User_id)
                SetListboxScrollbar(lstOperators)
        End Select
CmdExport_Click_Exit:
        Exit Sub
CmdExport_Click_Error: 
        ' Closes a file left open by an error during the write before the error is handled.
        If FielNum <> 0 Then FileClose(FielNum) : FielNum = 0
        Select Case Err.Number
            Case 32755 'Cancel Choosing
            ' For error 20477, the suggested name is cleared and control jumps back to retry, so
            ' the dialog opens again with just ".WDL".
            Case 20477
                MsgBox(I18N(32, "Invalid FileName"))
                ExportDBName = ""
                Resume retry
            Case Else
                DisplayErrorMsg(Err.Number, "Unable to Export Operator!", "Exporting Operator")
        End Select
        Resume CmdExport_Click_Exit
        Resume
	End Sub

    Private Sub CmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdImport.Click
        Dim FielNum As Short
        Dim FileNum As Short
        Dim mObjOperator As CompassStationServer.clsOperator
        On Error GoTo Cmdimport_error
        Dim CurrPath As String = CurDir()

        CMDialog1Open.Title = I18N(33, "Select File to Import an Operator")
        CMDialog1Open.Filter = "WDL Account (*.WDL)|*.WDL|All files (*.*)|*.*"
        CMDialog1Open.FilterIndex = 0
        CMDialog1Open.CheckFileExists = True

        ' Cancelling jumps to the cleanup code, which restores the directory and the cursor.
        If CMDialog1Open.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then GoTo ExitOut
        Dim ImportDBName As String = CMDialog1Open.FileName

        ' The check only requires ".WDL" somewhere in the path, ignoring case, so "ops.wdl.bak" is
        ' accepted. Names without it raise 32000, which the handler turns into resource message
        ' 1003.
        If InStr(ImportDBName.ToUpper, ".WDL", CompareMethod.Text) = 0 Then
            Error 32000
        End If

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim FileSize As Integer = FileLen(ImportDBName)
        Dim bytFileData() As Byte
        ' A zero-length file never reaches ImportFile and shows resource message 1000 instead.
        If FileSize > 0 Then
            Using FS As New IO.FileStream(ImportDBName, IO.FileMode.Open, IO.FileAccess.Read)
                ' The array is sized from the stream length, so the whole file is read in one
                ' call.
                ReDim bytFileData((FS.Length) - 1)
                If FS.Length > 0 Then
                    FS.Read(bytFileData, 0, FS.Length)
                End If
                FileSize = FS.Length
            End Using
            mObjOperator = New CompassStationServer.clsOperator
            Dim ReturnValue As Integer = mObjOperator.ImportFile(mobjSession, bytFileData)
            ' 724 means an invalid file format. Any value other than 724, 723 or 0 is taken as the
            ' imported operator's id.
            Select Case ReturnValue
                Case 724
                    strResInfo = I18N(107, "Invalid Import Operator File Format")
                    MsgBox(strResInfo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
                    GoTo ExitOut
                ' Code 723 shows resource message 751, and code 0 shows nothing. Both then fall
                ' through to the list refresh below.
                Case 0, 723
                    Select Case ReturnValue
                        Case 723
                            strResInfo = mobjCompassErrRes.Description(751)
                            MsgBox(strResInfo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
                        Case 724
                            strResInfo = I18N(107, "Invalid Import Operator File Format")
                            MsgBox(strResInfo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
                    End Select
                Case Else
                    Dim cnt As Short
                    Dim AlreadyExists As Boolean
                    ' Scans every list entry's item data for the returned id. This ensures an
                    ' operator that is already listed, for example one imported twice, is not
                    ' added a second time.
                    For cnt = 0 To lstOperators.Items.Count - 1
                        If VB6.GetItemData(lstOperators, cnt) = ReturnValue Then
                            AlreadyExists = True
                        End If
                    Next
                    If AlreadyExists = False Then
                        mDisplayOperator.Load(ReturnValue)
                        ' A new entry shows the upper-cased name and carries the operator id as
                        ' item data, and it becomes the selection.
                        Dim listindex As Integer = lstOperators.Items.Add(New VB6.ListBoxItem(UCase(mDisplayOperator.Name), mDisplayOperator.id))
                        lstOperators.SelectedIndex = listindex
                        update_privilege_display(mDisplayOperator)
                    End If
                    mDisplayOperator.Load(ReturnValue)
                    ImportDBName = mobjSession.DatabasePath
                    SetListboxScrollbar(lstOperators)
            End Select
        Else
            strResInfo = mobjCompassErrRes.Description(1000)
            MsgBox(strResInfo, MsgBoxStyle.Exclamation, DOWNLOAD_CAPTION)
        End If
        ' Refreshes the display for whatever is now selected. The invalid-format branch jumps past
        ' this call.
        lstOperators_SelectedIndexChanged(lstOperators, New System.EventArgs())
ExitOut:
        If FielNum Then
            FielNum = False
            FileClose(FileNum)
        End If
        ChDir(CurrPath)
        If Not mObjOperator Is Nothing Then
            mObjOperator = Nothing
        End If
        Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
Cmdimport_error:
        ' Error 32755 passes silently, and any other error goes to DisplayErrorMsg. Every error
        ' branch ends at ExitOut, so the directory and cursor are always restored.
        Select Case Err.Number
            Case 32000 'Error number used by Custom Error
                strResInfo = mobjCompassErrRes.Description(1003)
                MsgBox(strResInfo, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Resume ExitOut
            Case 32755 'Cancel choosing file
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "CmdImport_Click")
        End Select
        Resume ExitOut
        Resume

	End Sub

    ''' <summary>
    ''' Contains only an error trap, so activating the form performs no other work.
    ''' </summary>
    Private Sub frmOperators_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error GoTo Form_Activate_Err

Exit_Form_Activate: 
        Exit Sub

Form_Activate_Err: 
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "frmOperators.Form_Activate")
        End Select
        Resume Exit_Form_Activate
	End Sub

    Private Sub frmOperators_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate

    End Sub

End Class
