''' <summary>
''' Renames a receiver group across the records held through mDBStation, after checking for records
''' the new name would conflict with. Both buttons trim the two text boxes, then call
''' check_valid_data and check_no_conflict, which return -1 to go on and 0 to stop. The rename
''' button then calls GloballyRenameReceiverGroup on mDBStation, which is created on first use.
''' chkConflict carries state between clicks: it is enabled only after a conflict has been reported,
''' and ticking it lets a later rename go ahead once the user accepts that the conflicting records
''' will not change.
''' </summary>
Friend Class frmRenameReceiver
	Inherits System.Windows.Forms.Form
	'************************************************************************************************
	'*
	'*        Description: Form for renaming Receiver Ids
	'*
	'************************************************************************************************
	
	Private mDBStation As DBPanelServerDNET.DBStation
	
	''' <summary>
	''' Returns -1 (True) only when the rename may go ahead, and 0 otherwise. Callers test it with
	''' Not, which works as a logical test only for 0 and -1. show_no_conflict nonzero means report
	''' only: on the conflict path it never asks the user and leaves the result at 0.
	''' </summary>
	Private Function check_no_conflict(ByVal old_receiver As String, ByVal new_receiver As String, ByRef show_no_conflict As Short) As Short
		
		' On any error the handler shows the error and leaves through the exit label, so the
		' result keeps its default of 0 and the caller stops.
		On Error GoTo check_no_conflict_err
		
		Dim rc As Integer
		Dim flag As Short
		Dim ret_msg_1 As String
		Dim tmp1, tmp2 As String
		Dim tempVar As Integer
		' The DBStation is created lazily and then shared with cmdRenameReceiver_Click.
		If mDBStation Is Nothing Then
			mDBStation = New DBPanelServerDNET.DBStation
		End If
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		tempVar = mDBStation.CountReceiverGroupConflicts(old_receiver, new_receiver)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		'=== there may be conflicts out there... suggest that user can clear them and try again
		If tempVar <> 0 Then
			If chkConflict.Checked And chkConflict.Enabled Then
				Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
				rc = mDBStation.CountReceiverGroupNOConflicts(old_receiver, new_receiver)
				Me.Cursor = System.Windows.Forms.Cursors.Default
				'=== inform the user how many records will *not* change if the user decides to continue
				tmp1 = I18N(96, "Changing reciever group from '%s' to '%s' would result in %s conflicting records NOT being changed.")
				' Sprintf fills the %s placeholders in order and writes the result into tmp2. The
				' conflict count is passed as text.
				Sprintf(tmp2, tmp1, old_receiver, new_receiver, CStr(tempVar))
				ret_msg_1 = tmp2
				
				'== get the count of the total number of records which *will* change if the user decides to continue
				If rc = 0 Then
					'=== there will be no records changed
					ret_msg_1 = ret_msg_1 & vbCr & vbCr & (I18N(97, "There are no other accounts to be changed"))
					MsgBox(ret_msg_1, MsgBoxStyle.Information, I18N(98, "Check Conflicts"))
					' No records would change, so the rename stops even though the user chose to
					' override conflicts.
					check_no_conflict = 0
				Else
					'=== show the count of the total number of records which *will* change if the user decides to continue
					tmp1 = I18N(72, "The other %s records with receiver group = '%s' can be changed to receiver group '%s'")
					Sprintf(tmp2, tmp1, CStr(rc), old_receiver, new_receiver)
					ret_msg_1 = ret_msg_1 & vbCr & vbCr & tmp2
					If show_no_conflict Then
						'=== if flag, show_no_confict used to inform the user about the number of records but don't ask if they want to continue
						MsgBox(ret_msg_1, MsgBoxStyle.Information, I18N(98, "Check Conflicts"))
					Else
						' The caller continues only on OK. Any result other than Cancel sets -1.
						flag = MsgBox(ret_msg_1 & vbCr & vbCr & (I18N(99, "Continue with change?")), MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Check Conflicts")
						If flag = MsgBoxResult.Cancel Then
							check_no_conflict = 0
						Else
							check_no_conflict = -1
						End If
					End If
				End If
			Else
				' Conflicts exist and the override is not active. The rename is refused, and the
				' checkbox becomes available for the next attempt.
				check_no_conflict = 0
				tmp1 = I18N(100, "Changing reciever group from '%s' to '%s' would result in %s conflicting records")
				Sprintf(tmp2, tmp1, old_receiver, new_receiver, CStr(tempVar))
				MsgBox(tmp2, MsgBoxStyle.Critical)
				chkConflict.Enabled = True
			End If
		Else
			' True is stored as -1 in the Short result. With no conflicts, the override box is
			' cleared and disabled so a stale tick cannot carry over to another pair of names.
			check_no_conflict = True
			chkConflict.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkConflict.Enabled = False
			chkConflict.Refresh()
			If show_no_conflict Then
				tmp1 = I18N(101, "No conflicts changing receiver group from  '%s' to '%s'")
				Sprintf(tmp2, tmp1, old_receiver, new_receiver)
				MsgBox(tmp2, MsgBoxStyle.Exclamation)
			End If
		End If
		
' Restores the cursor here because an error raised between the WaitCursor and Default lines would
' otherwise leave it as a wait cursor.
check_no_conflict_Exit: 
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Exit Function
		
check_no_conflict_err: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "check_no_conflict")
				Resume check_no_conflict_Exit
		End Select
		
	End Function
	
	''' <summary>
	''' Returns -1 only when both names are non-blank after trimming and differ. Each rejection
	''' focuses the box to fix, and an error in the routine also yields 0.
	''' </summary>
	Private Function check_valid_data(ByVal old_receiver As String, ByVal new_receiver As String) As Short
		
		On Error GoTo check_valid_data_err
		
		'=== set essential success flag
		check_valid_data = 0
		
		'=== validate input
		Dim old_len As Integer
		Dim new_len As Integer
		old_len = Len(Trim(old_receiver))
		new_len = Len(Trim(new_receiver))
		' The blank checks run first, so the equal-names test below is reached only when both
		' names have text.
		If old_len = 0 And new_len = 0 Then
			MsgBox(I18N(75, "Please Enter Valid Old/New Receiver groups !"), MsgBoxStyle.Information)
			_txtReceiver_0.Focus()
		ElseIf old_len = 0 Then 
			MsgBox(I18N(76, "Please Enter Valid Old Receiver group !"), MsgBoxStyle.Information)
			_txtReceiver_0.Focus()
		ElseIf new_len = 0 Then 
			MsgBox(I18N(77, "Please Enter Valid New Receiver group !"), MsgBoxStyle.Information)
			_txtReceiver_1.Focus()
		ElseIf Trim(new_receiver) = Trim(old_receiver) Then 
			' Identical names are rejected silently, with no message, and focus moves to the
			' new-name box.
			check_valid_data = 0
			_txtReceiver_1.Focus()
		Else
			check_valid_data = -1
		End If
		
check_valid_data_Exit: 
		Exit Function
		
check_valid_data_err: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "check_valid_data")
				Resume check_valid_data_Exit
		End Select
		
	End Function
	
	''' <summary>
	''' Runs the same checks as the rename but passes -1 as show_no_conflict, so it only reports
	''' counts and never asks to continue or renames anything.
	''' </summary>
	Private Sub cmdCheckConflicts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCheckConflicts.Click
		
		On Error GoTo cmdCheckConflicts_Click_Err
		
		Dim new_receiver As String
		Dim old_receiver As String
		
		old_receiver = Trim(_txtReceiver_0.Text)
		new_receiver = Trim(_txtReceiver_1.Text)
		
		'=== validate input
		If Not check_valid_data(old_receiver, new_receiver) Then Exit Sub
		
		'=== check for conflicts
		If Not check_no_conflict(old_receiver, new_receiver, -1) Then Exit Sub
		
cmdCheckConflicts_Click_Exit: 
		Exit Sub
		
cmdCheckConflicts_Click_Err: 
		Select Case Err.Number
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "cmdCheckConflicts_Click")
				Resume cmdCheckConflicts_Click_Exit
		End Select
		
	End Sub
	

    ''' <summary>
    ''' Drops the shared DBStation reference before closing. The reference is only re-created on a
    ''' later rename or check.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        '===
        '=== clean up
        '===
        If mDBStation IsNot Nothing Then
            mDBStation = Nothing
        End If

        '== close up
        Me.Close()

    End Sub

    ''' <summary>
    ''' Renames only after both checks return -1. check_no_conflict is called with 0 so that, when
    ''' the override applies, the user is asked to confirm.
    ''' </summary>
    Private Sub cmdRenameReceiver_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRenameReceiver.Click


        On Error GoTo cmdRenameReceiver_Click_err

        Dim rc As Integer
        Dim returnMsgSuccess As String
        Dim tmp As String
        Dim new_receiver, old_receiver As String


        '=== get values
        old_receiver = Trim(_txtReceiver_0.Text)
        new_receiver = Trim(_txtReceiver_1.Text)

        '=== =============================
        '=== validate input
        '=== =============================
        If Not check_valid_data(old_receiver, new_receiver) Then Exit Sub

        '=== check for conflicts
        If Not check_no_conflict(old_receiver, new_receiver, 0) Then Exit Sub


        '=== =============================
        '=== this is where the work is done
        '=== =============================

        '=== if it made it this far just go for it
        If mDBStation Is Nothing Then
            mDBStation = New DBPanelServerDNET.DBStation
        End If
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' A nonzero rc is turned into a raised error, so the handler shows it with its number and
        ' the success message is skipped.
        rc = mDBStation.GloballyRenameReceiverGroup(old_receiver, new_receiver)
        If rc <> 0 Then Err.Raise(rc)
        Me.Cursor = System.Windows.Forms.Cursors.Default

        tmp = I18N(80, "Receiver Group %s changed to %s")
        Sprintf(returnMsgSuccess, tmp, old_receiver, new_receiver)
        MsgBox(returnMsgSuccess, MsgBoxStyle.Exclamation)


cmdRenameReceiver_Click_Exit:
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub

cmdRenameReceiver_Click_err:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "cmdRenameReceiver_Click")
                Resume cmdRenameReceiver_Click_Exit
        End Select

    End Sub

    Private Sub frmRenameReceiver_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Localizer setup comes first, then the module is selected, then strings are loaded for
        ' this form.
        InitLocalizer()

        SetI8NModule("Shell32", "CompassShellTools")
        LoadInitStrings(Me, False)

    End Sub
	
    ''' <summary>
    ''' Shared by both receiver boxes. It selects the first six characters of the box being entered,
    ''' so typing replaces them.
    ''' </summary>
    Private Sub txtReceiver_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtReceiver_1.Enter, _txtReceiver_0.Enter

        Dim itxt As New System.Windows.Forms.TextBox
        itxt = eventSender
        itxt.SelectionStart = 0
        itxt.SelectionLength = 6

    End Sub

    Private Sub txtReceiver_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _txtReceiver_1.KeyPress, _txtReceiver_0.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' A single quote (ASCII 39) is turned into character 0 and marked handled, so it never
        ' reaches either receiver box.
        If KeyAscii = 39 Then KeyAscii = 0
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

End Class
