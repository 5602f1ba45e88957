Imports ADODB
Friend Class frmReceiverGroups
	Inherits System.Windows.Forms.Form
	Private mDBStation As DBPanelServerDNET.DBStation
	Private mrecReceiverGroups As ADODB.Recordset
	Const ReceiverGroupsCaption As String = "Receiver Groups/ CS Phone Numbers"
	Private mSelectedReceiverGroupId As Integer
	
	Private mEditMode As Short
	
    Private mCurrentReceiverPhone As ReceiverGroupTools.ReceiverPhone_Structure
    Const MODE_BROWSE As Short = 0
    Const MODE_ADD As Short = 1
    Const MODE_EDIT As Short = 2
    ''' <summary>
    ''' This mode is never stored in mEditMode. SetEditMode uses it to undo the work and then exits.
    ''' </summary>
    Const MODE_CANCEL As Short = 4
	
    Private IsInitializing As Boolean = True
	
	Private Sub RefreshReceiverGroups()
        If mDBStation Is Nothing Then mDBStation = New DBPanelServerDNET.DBStation
        mrecReceiverGroups = New ADODB.Recordset
        mrecReceiverGroups = mDBStation.ReceiverGroups

        ' If the station returns Nothing, the grid keeps its previous data.
        If Not mrecReceiverGroups Is Nothing Then
            tg_Receiver.DataSource = ctlReceiverGroups.ConvertRecordsetToDataset(mrecReceiverGroups).Tables(0)
            SetGridColumnWidth()
            tg_Receiver.Refresh()

        End If
		
	End Sub
	

	Private Sub SetGridColumnWidth()
		
		Dim I As Integer
		
		
		If tg_Receiver.Columns.Count > 0 Then
			For I = 0 To tg_Receiver.Columns.Count - 1
				' Each column gets an equal share of the grid width minus 10. For example, 470 / 2
				' - 10 = 225 with two columns. A fractional result is rounded when it is stored as
				' an Integer width.
				tg_Receiver.Columns(I).Width = tg_Receiver.Width / tg_Receiver.Columns.Count - 10
			Next I
		End If
		
	End Sub
	
    Private Sub cmbOrderBy_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbOrderBy.SelectedIndexChanged
        ' IsInitializing stays True until the constructor finishes InitializeComponent, so events
        ' raised by designer setup are ignored.
        If IsInitializing Then Exit Sub
        ' In the recordset property tag it looks like: Receiver_group=Unknown
        ' So get the field name and the compare and use it to put together an order by statement and resort the rec
        ' set.

        On Error GoTo ErrHandler
        If Not mrecReceiverGroups Is Nothing Then
            ' An empty recordset is not sorted. (After the grid is filled the recordset stands at EOF.)
            If mrecReceiverGroups.RecordCount > 0 Then
                Select Case cmbOrderBy.SelectedIndex

                    Case 0 'Receiver Group
                        mrecReceiverGroups.Sort = "[Receiver Group] ASC"

                    Case 1 'CS Phone number
                        mrecReceiverGroups.Sort = "[Primary Phone Number] ASC"
                End Select
                tg_Receiver.DataSource = ctlReceiverGroups.ConvertRecordsetToDataset(mrecReceiverGroups).Tables(0)
                SetGridColumnWidth()
                tg_Receiver.Refresh()
            End If
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
ExitSub:
        Exit Sub

ErrHandler:
        Select Case Err.Number
            ' Error 5 skips the failing statement and carries on with the next one.
            Case 5 'Invalid procedure call or argument
                Resume Next
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "cmbOrderBy_Click")
                Resume ExitSub
        End Select

    End Sub
	
	Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
		On Error GoTo LocalError
		
		' this adds a new row to the grid and the database for this
		' Receiver group to cs phone # mapping
		If mEditMode = MODE_BROWSE Then
			Call SetEditMode(MODE_ADD)
		Else
			
			Call ValidateAndUpdate()
			Call SetEditMode(MODE_BROWSE)
		End If
		
LocalErrExit: 
		Exit Sub
LocalError: 
		Select Case Err.Number
			Case Else
				MsgBox((Err.Number & Chr(13) & ErrorToString()), MsgBoxStyle.Critical, "cmdAdd_Click")
				Resume LocalErrExit
		End Select
	End Sub
	
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' These references are released before closing, so the next refresh creates a new station
        ' object.
        If Not mDBStation Is Nothing Then mDBStation = Nothing
        If Not mrecReceiverGroups Is Nothing Then mrecReceiverGroups = Nothing
        Me.Close()
    End Sub
	
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo LocalError

        Dim nResponse As Integer
        Dim sMsg() As String

        'No changes can be made to the unknown object
        If mSelectedReceiverGroupId <= 0 Then
            GoTo LocalErrExit
        End If

        ' The mode is read from the localized button caption, so this text must match the caption
        ' that SetEditMode sets.
        If cmdAdd.Text = I18N(1, "Ok") Then
            Call SetEditMode(MODE_CANCEL)
            Call SetEditMode(MODE_BROWSE)
            Exit Sub
        End If

        ' ReDim(5) gives six elements, indexes 0 to 5, which are joined into a single prompt.
        ReDim sMsg(5)
        sMsg(0) = I18N(85, "Delete Receiver group: ")
        sMsg(1) = mCurrentReceiverPhone.Receiver_Group
        sMsg(2) = Chr(13)
        sMsg(3) = I18N(86, "CS Phone number: ")
        sMsg(4) = mCurrentReceiverPhone.CS_Phone
        sMsg(5) = "?"

        nResponse = MsgBox(String.Concat(sMsg), MsgBoxStyle.OkCancel + MsgBoxStyle.Question)
        If nResponse = MsgBoxResult.Cancel Then
            GoTo LocalErrExit
        Else
            nResponse = mDBStation.DeleteReceiverGroup(mSelectedReceiverGroupId)
            ' A return of -1 means success. On any other result the grid is left as it was.
            If nResponse = -1 Then
                Call RefreshReceiverGroups()
            End If
        End If
LocalErrExit:
        tg_Receiver.Focus()
        Exit Sub
LocalError:
        Select Case Err.Number
            Case Else
                MsgBox((Err.Number & Chr(13) & ErrorToString()), MsgBoxStyle.Critical, "cmdDelete_Click")
                Resume LocalErrExit
        End Select
    End Sub
	
    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click
        On Error GoTo LocalError

        ' Makes Grid editable, show buttons accept and cancel
        ' when accept checks the validity of the data and if good
        ' updates the receiver group table.
        If cmdEdit.Text = I18N(8, "&Edit") Then
            Call SetEditMode(MODE_EDIT)
        Else
            ' Cancel must run first, while mEditMode still holds add or edit, so it knows what to
            ' undo. Only then can browse mode be restored.
            Call SetEditMode(MODE_CANCEL)
            Call SetEditMode(MODE_BROWSE)
        End If
LocalErrExit:
        Exit Sub
LocalError:
        Select Case Err.Number
            Case Else
                MsgBox((Err.Number & Chr(13) & ErrorToString()), MsgBoxStyle.Critical, "cmdEdit_Click")
                Resume LocalErrExit
        End Select
    End Sub
	
    Private Sub frmReceiverGroups_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo LocalError

        'call localization procedures
        Call InitLocalizer()
        ' The localizer module must be set before LoadInitStrings and the I18N calls below, or
        ' they cannot look up their strings.
        Call SetI8NModule("Shell32", "CompassShellTools")
        ' loads internationalization strings
        Call LoadInitStrings(Me, False)

        RefreshReceiverGroups()

        ' Load Order By Combo
        cmbOrderBy.Items.Clear()
        cmbOrderBy.Items.Add("Receiver Group") 'or Primary Phone Number
        cmbOrderBy.Items.Add("Primary Phone Number")
        ' Setting the index raises SelectedIndexChanged. This runs after RefreshReceiverGroups, so
        ' the recordset already exists when the handler sorts it.
        cmbOrderBy.SelectedIndex = 0
        '
        'put tags on controls
        '
        cmbOrderBy.Tag = cmbOrderBy.Tag & "|" & I18N(31, "Select the preferred order to display the grid selections in.") & "|"
        cmdAdd.Tag = cmdAdd.Tag & "|" & I18N(55, "Add a relationship between an uploaded primary phone # and the receiver group to use for unsolicited upload.") & "|"
        cmdEdit.Tag = cmdEdit.Tag & "|" & I18N(56, "Edit the relationship between an uploaded primary phone # and the receiver group to use for unsolicited upload.") & "|"
        cmdDelete.Tag = cmdDelete.Tag & "|" & I18N(57, "Remove the relationship between an uploaded primary phone # and the receiver group to use for unsolicited upload.") & "|"
        cmdClose.Tag = cmdClose.Tag & "|" & I18N(58, "Close the Receiver Group / CS Phone # form.") & "|"
        tg_Receiver.Tag = tg_Receiver.Tag & "|" & I18N(59, "Define the relationships between primary phone numbers and receiver groups to use for unsolicited upload.") & "|"

LocalErrExit:
        Exit Sub
LocalError:
        Select Case Err.Number
            Case Else ' Error
                MsgBox((Err.Number & Chr(13) & ErrorToString()), MsgBoxStyle.Critical, "Form_Load")
                Resume LocalErrExit
        End Select
    End Sub
	
    Private Sub frmReceiverGroups_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
	
	' EditMode 0=> browse, 1 => add, 2 => edit, 4 => cancel
	' LIMITATION: the grid has no access to previous row after a row change,
	'             so Cancel can not be done 100%
	Private Sub SetEditMode(ByRef EditMode As Short)
        ' Static keeps this value between calls. It holds the row values captured when edit mode
        ' starts, so a later cancel can put them back.
        Static EditedMode As ReceiverGroupTools.ReceiverPhone_Structure
        On Error GoTo LocalError

        ' Cancel leaves the function before mEditMode is assigned, so the stored mode stays as add
        ' or edit. Callers follow a cancel with a call to SetEditMode(MODE_BROWSE).
        If EditMode = MODE_CANCEL Then
            If mEditMode = MODE_ADD Then
                tg_Receiver.AllowUserToAddRows = False
            ElseIf mEditMode = MODE_EDIT Then
                ' This restores the saved values into whichever row is current now. That is only
                ' correct if the current row has not changed since editing began.
                tg_Receiver("Receiver Group", tg_Receiver.CurrentRow.Index).Value = EditedMode.Receiver_Group
                tg_Receiver("Primary Phone Number", tg_Receiver.CurrentRow.Index).Value = EditedMode.CS_Phone
            End If
            Exit Sub
        Else
            ' Edit requests made while in add mode are ignored, so add mode lasts until an Ok or a
            ' cancel.
            If (mEditMode = MODE_ADD And EditMode = MODE_EDIT) Then
                'do nothing (stay in Add until cancel or add)
                Exit Sub
            ElseIf EditMode <> MODE_BROWSE Then
                If EditMode = MODE_EDIT Then
                    'do nothing
                Else
                    ' Only MODE_ADD reaches this point, because browse, edit and cancel are all
                    ' handled elsewhere.
                    ' The blank row comes through the binding: Mono's DataGridView fails on typing into its own new row.
                    tg_Receiver.BindingContext(tg_Receiver.DataSource).AddNew()
                End If
                If EditMode = MODE_EDIT Then
                    EditedMode.Receiver_CS_Phone_ID = mCurrentReceiverPhone.Receiver_CS_Phone_ID
                    EditedMode.Receiver_Group = mCurrentReceiverPhone.Receiver_Group
                    EditedMode.CS_Phone = mCurrentReceiverPhone.CS_Phone
                End If
                ' reset tags
                cmdAdd.Text = I18N(1, "Ok")
                cmdAdd.Tag = cmdAdd.Tag & "|" & I18N(7, "Save the changes to the relationships.") & "|"
                cmdEdit.Text = I18N(14, "Cancel")
                cmdEdit.Tag = cmdEdit.Tag & "|" & I18N(11, "Cancel any changes to the relationships.") & "|"
                'hide unwanted buttons
                cmdDelete.Visible = False
            Else
                If cmdAdd.Text <> I18N(87, "&Add") Then
                    cmdAdd.Text = I18N(87, "&Add")
                    cmdAdd.Tag = cmdAdd.Tag & "|" & I18N(55, "Add a relationship between an uploaded primary phone # and the receiver group to use for unsolicited upload.") & "|"
                End If
                If cmdEdit.Text <> I18N(8, "&Edit") Then
                    cmdEdit.Text = I18N(8, "&Edit")
                    cmdEdit.Tag = cmdEdit.Tag & "|" & I18N(56, "Edit the relationship between an uploaded primary phone # and the receiver group to use for unsolicited upload.") & "|"
                End If
                cmdDelete.Visible = True
                ' set the grid inactive
                tg_Receiver.AllowUserToAddRows = False
            End If
        End If
        If ((EditMode = MODE_ADD) And (mEditMode <> MODE_ADD)) Then
            mEditMode = EditMode
        End If
        ' mEditMode is updated only here, after all the branches above. The checks above therefore
        ' compare against the previous mode.
        mEditMode = EditMode
        tg_Receiver.Focus()

LocalErrExit:
        Exit Sub

LocalError:
        Select Case Err.Number
            Case Else
                MsgBox((Err.Number & Chr(13) & ErrorToString()), MsgBoxStyle.Critical, "SetEditMode")
                Resume LocalErrExit
        End Select
    End Sub
	
    Private Sub tgReceiver_CS_phone_Append()
        Dim nAttempts As Short
        Dim nResponse As Short
        Dim dWaitUntil_Renamed As Double

        On Error GoTo LocalError

        ' If already in add mode, nothing is done, so the add setup is not repeated.
        If mEditMode = MODE_ADD Then
            Exit Sub
        End If

        Call SetEditMode(MODE_ADD)

LocalErrExit:
        Exit Sub

LocalError:
        Select Case Err.Number
            Case 3197 ' Data has changed under me. (Somebody did an update at same time I started doing one. I will automatically resync to the server
                ' Since I accept the data already in the database, just continue my update.
                Resume
            Case 3186, 3260 ' Database busy or locked must try later.
                nAttempts = nAttempts + 1
                '-- If failed several times in a row then notify user to try again later or cancel, etc.
                If nAttempts > 5 Then
                    nResponse = MsgBox(I18N(88, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, "tgReceiver_CS_phone_Append")
                    If nResponse = MsgBoxResult.Retry Then
                        '-- Try again several more times in background.
                        nAttempts = 1
                    Else
                        '-- Normal end processing (message and normal close will be done)
                        Resume LocalErrExit
                    End If
                End If
                System.Windows.Forms.Application.DoEvents()
                ' Adds a random 1 to 4 seconds, converted to OLE date days by dividing by 86400.
                ' For example, Rnd() = 0.5 gives (1.5 + 1) / 86400, about 0.0000289 days, which is
                ' 2.5 seconds.
                dWaitUntil_Renamed = Now.ToOADate + ((Rnd() * 3) + 1) / 86400
                ' This busy-wait keeps calling DoEvents so the window still paints and responds
                ' while it waits out the random delay.
                While Now <= Date.FromOADate(dWaitUntil_Renamed) : System.Windows.Forms.Application.DoEvents() : End While ' 1 - 4 seconds

                ' Resume runs the statement that raised the busy or locked error again, so it
                ' retries the same operation.
                Resume 'just repeat locked operation after a delay
            Case Else
                MsgBox((Err.Number & Chr(13) & ErrorToString()), MsgBoxStyle.Critical, "tgReceiver_CS_phone_Append")
                Resume LocalErrExit
        End Select
    End Sub
	
	' the grid has been clicked twice, meant as a request to edit/change the contents of the grid
	' turn on edit
    Private Sub tgReceiver_CS_phone_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Call SetEditMode(MODE_EDIT)
    End Sub

    ' The current row is the selected mapping that Edit, Delete and the save work on; the new row has id 0.
    Private Sub tg_Receiver_CurrentCellChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tg_Receiver.CurrentCellChanged
        If tg_Receiver.CurrentRow Is Nothing Then Exit Sub
        mSelectedReceiverGroupId = Val("" & tg_Receiver(0, tg_Receiver.CurrentRow.Index).Value)
        mCurrentReceiverPhone.Receiver_CS_Phone_ID = mSelectedReceiverGroupId
        mCurrentReceiverPhone.Receiver_Group = "" & tg_Receiver("Receiver Group", tg_Receiver.CurrentRow.Index).Value
        mCurrentReceiverPhone.CS_Phone = "" & tg_Receiver("Primary Phone Number", tg_Receiver.CurrentRow.Index).Value
    End Sub

    Private Sub tgReceiver_CS_phone_Fetch(ByRef row As Integer, ByRef Col As Short, ByRef Value As String)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Leaving a row saves its contents, then returns the form to browse mode.
    ''' </summary>
    Private Sub tgReceiver_CS_phone_RowChange()
        Call ValidateAndUpdate()

        Call SetEditMode(MODE_BROWSE)

    End Sub
	
	
    Private Sub ValidateAndUpdate()
        On Error GoTo LocalError

        ' This id decides between insert and update later on. A value of 0 means a new row.
        mCurrentReceiverPhone.Receiver_CS_Phone_ID = mSelectedReceiverGroupId
        mCurrentReceiverPhone.Receiver_Group = tg_Receiver("Receiver Group", tg_Receiver.CurrentRow.Index).Value
        mCurrentReceiverPhone.CS_Phone = tg_Receiver("Primary Phone Number", tg_Receiver.CurrentRow.Index).Value
        MsgBox(I18N(89, "Validating Receiver Group: ") & mCurrentReceiverPhone.Receiver_Group & I18N(90, " and CS phone number: ") & mCurrentReceiverPhone.CS_Phone, MsgBoxStyle.Information, "ValidateAndUpdate")
        ' Validate the buffer data (the function does a save on success)
        If validateBuffer(mCurrentReceiverPhone) = 0 Then
            'no changes made
            Call SetEditMode(MODE_CANCEL)
        Else
            If mEditMode = MODE_ADD Then
                'leave in Add mode so new rows can be added and saved before exit
            End If
        End If

LocalErrExit:
        Exit Sub

LocalError:
        Select Case Err.Number
            Case Else
                MsgBox((Err.Number & Chr(13) & ErrorToString()), MsgBoxStyle.Critical, "ValidateAndUpdate")
                Resume LocalErrExit
        End Select
    End Sub

    Private Function validateBuffer(ByRef ReceiverPhoneBuffer As ReceiverGroupTools.ReceiverPhone_Structure) As Short
        Dim sMsg As String = Nothing
        On Error GoTo LocalError

        Dim sCS_Phone As String
        Dim sReceiverGroup As String
        Dim nReceiverGroupID As Integer
        Dim nResult As Integer
        Dim nSaveResult As Integer
        Dim sFormat As String

        ' The result starts at -1 (success), and each check below may set it to 0. Later steps run
        ' only while it is still -1.
        validateBuffer = -1

        ' Trim the data
        sReceiverGroup = Trim(ReceiverPhoneBuffer.Receiver_Group)
        sCS_Phone = Trim(ReceiverPhoneBuffer.CS_Phone)
        nReceiverGroupID = ReceiverPhoneBuffer.Receiver_CS_Phone_ID

        ' If the data does not have the name or the prompt then we won't process it further
        ' Unless it has an id in which case we assume deletion - not currently implemented
        If (sReceiverGroup = "") Or (sCS_Phone = "") Then
            validateBuffer = 0
        End If

        ' Next verify that we are not creating something that already exists
        If validateBuffer <> 0 Then
            nResult = mDBStation.ReceiverGroupPhoneNumberInUse(nReceiverGroupID, sCS_Phone)

            ' -1 means the number is already in use. The message depends on whether this is a new
            ' row (id 0) or an existing one.
            If nResult = -1 Then
                If nReceiverGroupID = 0 Then
                    sFormat = I18N(91, "The phone # %s already exists.")
                    Sprintf(sMsg, sFormat, sCS_Phone)
                    MsgBox(sMsg & Chr(13) & I18N(47, "No changes made."), MsgBoxStyle.Critical, "validateBuffer")
                Else
                    sFormat = I18N(92, "The phone # %s is already in use.")
                    Sprintf(sMsg, sFormat, sCS_Phone)
                    MsgBox(sMsg & Chr(13) & I18N(49, "Re-edit the phone #.") & Chr(13) & I18N(50, "Database has not been updated."), MsgBoxStyle.Critical, "validateBuffer")
                End If
                validateBuffer = 0
                GoTo LocalErrExit
            End If

        End If


        If validateBuffer <> 0 Then

            ' An id of 0 inserts a new mapping; any other id updates that mapping.
            If nReceiverGroupID = 0 Then
                nSaveResult = mDBStation.AddNewReceiverGroup(sReceiverGroup, sCS_Phone)
            Else
                nSaveResult = mDBStation.UpdateReceiverGroup(nReceiverGroupID, sReceiverGroup, sCS_Phone)
            End If

            ' Any result other than -1 is treated as a failed save.
            If nSaveResult <> -1 Then
                MsgBox(I18N(95, "The phone # already exists.") & Chr(13) & I18N(54, "No changes made."), MsgBoxStyle.Critical, "validateBuffer")
                validateBuffer = 0
            Else
                ' On success the grid is rebound, which replaces its rows with fresh data from the
                ' database.
                Call RefreshReceiverGroups()
            End If

        End If

LocalErrExit:
        Exit Function

LocalError:
        Select Case Err.Number
            Case Else
                MsgBox((Err.Number & Chr(13) & ErrorToString()), MsgBoxStyle.Critical, "validateBuffer")
                Resume LocalErrExit
        End Select
    End Function
End Class
