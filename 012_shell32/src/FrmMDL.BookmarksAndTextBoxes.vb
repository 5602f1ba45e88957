' Supplies cell text and bookmark navigation for two bookmark-driven grids: one reads panel rows
' from mtpanel2, the other reads job rows from mtstatus. Each grid maps a bookmark plus an offset
' to an array index through its own IndexFromBookmark helper. The GetRelativeBookmark and
' GetUserData functions both depend on that helper, and it checks indexes against mtPanel_Count2
' or mtstatus_count, so those counts must match the filled part of each array before any cell is
' requested. The text boxes filter keystrokes as they are typed, with rules that change with the
' selected sort field. A panel DataGridView gets a fixed column layout, and an ADODB recordset can
' be converted to a DataSet.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Returns the text for one cell of the schedule grid. Column 0 is the panel name with a count
	''' suffix. Column 1 depends on m_bSchORConfig: 1 gives the status and 2 gives the modify
	''' timestamp. Any other column, or an empty list, gives an empty string.
	''' </summary>
	Private Function GetUserDataSchedule(ByRef Bookmark As Object, ByRef Col As Short) As Object 
		
		' Any runtime error jumps to L1. L1 shows the error number and text in a message box, then
		' resumes at L0, so the error never reaches the grid.
		On Error GoTo L1
		Dim tempDataSchedule, tempWrite As Object
		
		tempDataSchedule = ""
		tempWrite = ""
		
		Dim index As Integer
		' An offset of 0 means the row named by the bookmark itself. A bookmark outside the list
		' returns the sentinel -9999.
		index = IndexFromBookmarkSchedule(Bookmark, 0)
		
		If mtPanel_Count2 > 0 Then
			Select Case Col
				Case 0
					If mtpanel2(index).panel_type_rev_id > 0 Then
                        tempWrite = Products.panelNameUsed(mtpanel2(index).panel_type_rev_id)
                        ' If no panel name is known, the type revision id is shown instead. For
                        ' example, id 57 with State 3 and Account_ID 10 produces "PTR_ID 57   (3
                        ' of 10)".
                        If (tempWrite = "") Then
                            tempWrite = "PTR_ID " + CStr(mtpanel2(index).panel_type_rev_id)
                        End If
                        tempWrite = tempWrite + "   (" + CStr(mtpanel2(index).State) + " of " + CStr(mtpanel2(index).Account_ID) + ")"
                    Else
                        tempWrite = "No Panel"
                    End If
                Case 1
					If m_bSchORConfig = 1 Then
						tempWrite = mtpanel2(Index).status
					ElseIf m_bSchORConfig = 2 Then 
						' A database null and a zero both show as blank. Any other value is
						' negated before formatting and printed as a short date, a space, then a
						' time.
						If IsDbNull(mtpanel2(Index).date_modify) Then
							tempWrite = ""
						Else
							If mtpanel2(Index).date_modify <> 0 Then
								tempWrite = VB6.Format(- 1 * mtpanel2(Index).date_modify, "ddddd") & " " & VB6.Format(- 1 * mtpanel2(Index).date_modify, "ttttt")
							Else
								tempWrite = ""
							End If
						End If
                    End If

            End Select
			tempDataSchedule = tempWrite
		End If
		
		GetUserDataSchedule = tempDataSchedule
        L0:
        Exit Function

        L1:
		MsgBox(CStr(Err.Number) + Chr(13) + ErrorToString(), MsgBoxStyle.Information, "GetUserDataSchedule")
        Resume L0
    End Function
	
	''' <summary>
	''' Turns a bookmark and an offset into an array index for the schedule list. A null bookmark
	''' stands for a point just outside the list. A negative offset counts back from the end: with 5
	''' rows and offset -1 the index is 4. A non-negative offset counts forward from -1: offset 1
	''' gives 0.
	''' </summary>
	Private Function IndexFromBookmarkSchedule(ByRef Bookmark As Object, ByRef offset As Integer) As Integer 
		Dim iTmp As Integer
		If IsDbNull(Bookmark) Then
			If offset < 0 Then
				iTmp = mtPanel_Count2 + offset
			Else
				iTmp = - 1 + offset
			End If
		Else
			' Val reads the leading number in the bookmark, so bookmark "3" with offset -1 gives
			' 2. Option Strict Off lets the Double be assigned to the Integer.
			iTmp = CDbl(Val(Bookmark)) + offset
		End If
		' An index outside 0 to count-1 returns -9999, and callers treat any negative result as no
		' row.
		If (iTmp >= 0) And (iTmp < mtPanel_Count2) Then
			IndexFromBookmarkSchedule = iTmp
		Else
			IndexFromBookmarkSchedule = -9999
		End If
	End Function
	
	''' <summary>
	''' Returns DBNull when the move would go past either end of the list, which includes the -9999
	''' sentinel. Otherwise it returns a new bookmark built from the index.
	''' </summary>
	Private Function GetRelativeBookmarkSchedule(ByRef Bookmark As Object, ByRef offset As Integer) As Object 
		Dim tmpIndex As Integer
		tmpIndex = IndexFromBookmarkSchedule(Bookmark, offset)
		If tmpIndex < 0 Or tmpIndex >= mtPanel_Count2 Then
			GetRelativeBookmarkSchedule = System.DBNull.Value
            Exit Function
        End If
        GetRelativeBookmarkSchedule = TGUtilities.MakeBookmark(tmpIndex)
    End Function
	
	''' <summary>
	''' Returns the text for one cell of the status grid. Columns 0 to 4 are group, submit time,
	''' start time, end time and state. This function has no error handler, so a bad index raises to
	''' the caller.
	''' </summary>
	Private Function GetUserDataStatus(ByRef Bookmark As Object, ByRef Col As Short) As String
		Dim idx As Integer
        Dim cstate As String
		Dim tempWriteStatus As String

		idx = IndexFromBookmarkStatus(Bookmark, 0)

		' When mtstatus_count is zero the function result is never assigned, so the caller gets
		' Nothing.
		If mtstatus_count > 0 Then
			Select Case Col
				Case 0
					'group name
					If (cmbBatchStatus1.SelectedIndex <> 4) Then
						tempWriteStatus = mtstatus(idx).groupname
						' For filter selections 0 and 4 the suffix is only the panel count. For
						' any other selection it shows "individual of total": a group "North" with
						' 2 of 7 gives "North   (2 of 7)".
						If (cmbBatchStatus1.SelectedIndex = 0) Then
							tempWriteStatus = mtstatus(idx).groupname + "   (" + CStr(mtstatus(idx).PanelCount) + ")"
						Else
							tempWriteStatus = mtstatus(idx).groupname + "   (" + CStr(mtstatus(idx).individualcount) + " of " + CStr(mtstatus(idx).PanelCount) + ")"
						End If
					Else
						tempWriteStatus = mtstatus(idx).groupname + "   (" + CStr(mtstatus(idx).PanelCount) + ")"
					End If
				Case 1
					'submit
					If mtstatus(idx).Submit_DateTime <> 0 Then
						' A zero timestamp shows as blank. Any other value is negated and shown as
						' a short date, a space, then a time, as in the schedule grid.
						tempWriteStatus = VB6.Format(- 1 * mtstatus(idx).Submit_DateTime, "ddddd") & " " & VB6.Format(- 1 * mtstatus(idx).Submit_DateTime, "ttttt")
					Else
						tempWriteStatus = ""
					End If
				Case 2
					'start
					If mtstatus(idx).Start_DateTime <> 0 Then
						tempWriteStatus = VB6.Format(- 1 * mtstatus(idx).Start_DateTime, "ddddd") & " " & VB6.Format(- 1 * mtstatus(idx).Start_DateTime, "ttttt")
					Else
						tempWriteStatus = ""
					End If
				Case 3
					'end
					If mtstatus(idx).End_DateTime <> 0 Then
						tempWriteStatus = VB6.Format(- 1 * mtstatus(idx).End_DateTime, "ddddd") & " " & VB6.Format(- 1 * mtstatus(idx).End_DateTime, "ttttt")
					Else
						tempWriteStatus = ""
					End If
				Case 4
					'state
					cstate = mtstatus(idx).State
					' The state is compared as a string, so only these exact codes get a label.
					' Codes such as "10" fall through and leave the cell Nothing.
					Select Case cstate
						Case "0"
							tempWriteStatus = "Pending"
						Case "1"
							tempWriteStatus = "ReScheduling"
                        Case "2"
                            tempWriteStatus = "Processing"
                        Case "3"
                            tempWriteStatus = "Finished"
                        Case "4"
                            tempWriteStatus = "Failed"
						Case "5"
							tempWriteStatus = "Priority"
                        Case "6"
                            tempWriteStatus = "Finished with Info"
                        Case "7"
                            tempWriteStatus = "Callback"
                        Case "8"
                            tempWriteStatus = "Expired"
                        Case "9"
                            tempWriteStatus = "Retry"
                        Case "11"
                            tempWriteStatus = "To be Scheduled"
                        Case "12"
                            tempWriteStatus = "Under Scheduling"

                    End Select
			End Select
			
			GetUserDataStatus = tempWriteStatus

        End If
    End Function
	
	''' <summary>
	''' Uses the same rules as IndexFromBookmarkSchedule, but checks against mtstatus_count for the
	''' status list.
	''' </summary>
	Private Function IndexFromBookmarkStatus(ByRef Bookmark As Object, ByRef offset As Integer) As Integer 
        Dim iTmp As Integer

        If IsDbNull(Bookmark) Then
            If offset < 0 Then
                iTmp = mtstatus_count + offset
            Else
                iTmp = -1 + offset
            End If
        Else
            iTmp = CDbl(Val(Bookmark)) + offset
        End If
        If (iTmp >= 0) And (iTmp < mtstatus_count) Then
			IndexFromBookmarkStatus = iTmp
		Else
			IndexFromBookmarkStatus = - 9999
		End If
	End Function
	
	''' <summary>
	''' Returns DBNull when the move runs past either end. Otherwise it builds the bookmark with
	''' MakeBookmarkstatus, not TGUtilities.MakeBookmark.
	''' </summary>
	Private Function GetRelativeBookmarkStatus(ByRef Bookmark As Object, ByRef offset As Integer) As Object
        Dim myIndex As Integer
        myIndex = IndexFromBookmarkStatus(Bookmark, offset)
		If myIndex < 0 Or myIndex >= mtstatus_count Then
			GetRelativeBookmarkStatus = System.DBNull.Value
            Exit Function
        End If
        GetRelativeBookmarkStatus = MakeBookmarkstatus(myIndex)
    End Function
	

    Private Sub txtbegin_TextChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtbegin.TextChanged
        Dim keyascii As Object

		' Nothing runs while the form is still initializing.
		If IsInitializing Then
			Exit Sub
		End If

        If keyascii = 39 Or keyascii = 124 Then
            keyascii = 0
        End If
    End Sub

    Private Sub txtbegin_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtbegin.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' The allowed characters depend on which field cmbsort has selected. Any other selection
		' only blocks the apostrophe and the pipe below.
		Select Case cmbsort.SelectedIndex
            Case 0
                ' The key is uppercased before the test, and the uppercased character is written
                ' back, so a typed "c" appears as "C". Digits, B to F, backspace, "*", "?" and
                ' code 22 (Ctrl+V) pass.
                KeyAscii = Asc(UCase(Chr(KeyAscii)))
                If Not (((KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or (KeyAscii >= Asc("B") And KeyAscii <= Asc("F")) Or KeyAscii = Asc(vbBack) Or KeyAscii = 42 Or KeyAscii = Asc("?") Or KeyAscii = 22)) Then
                    KeyAscii = 0
                End If
            Case 5 'row_id
                KeyAscii = Asc(UCase(Chr(KeyAscii)))
                ' Row id searches accept digits, backspace, "*", "#" and Ctrl+V.
                If Not (((KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = Asc(vbBack) Or KeyAscii = 42 Or KeyAscii = Asc("#") Or KeyAscii = 22)) Then
                    KeyAscii = 0
                End If
            Case 8 'Week days
                KeyAscii = Asc(UCase(Chr(KeyAscii)))
                ' Week day searches accept only the digits 0 to 4 and backspace.
                If Not (((KeyAscii >= Asc("0") And KeyAscii <= Asc("4")) Or KeyAscii = Asc(vbBack))) Then
                    KeyAscii = 0
                End If
        End Select

		' The apostrophe (39) and the pipe (124) are always rejected, whatever field is selected.
		If KeyAscii = 39 Or KeyAscii = 124 Then
			KeyAscii = 0
		End If

        ' The filtered character is written back to the event. A zero also sets Handled, so the
        ' text box discards the key.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtbegin1_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtbegin1.Enter
        ' While this box has focus, Enter presses _cmdsearch_0, because VB6.SetDefault makes that
        ' button the form's default.
        VB6.SetDefault((Me._cmdsearch_0), True)
    End Sub

    Private Sub txtbegin1_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtbegin1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Filters the same way as txtbegin, but follows cmbsort2 and has no week-day case.
		Select Case cmbsort2.SelectedIndex
            Case 0
                KeyAscii = Asc(UCase(Chr(KeyAscii)))
                If Not (((KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or (KeyAscii >= Asc("B") And KeyAscii <= Asc("F")) Or KeyAscii = Asc(vbBack) Or KeyAscii = 42 Or KeyAscii = Asc("?") Or KeyAscii = 22)) Then
                    KeyAscii = 0
                End If
            Case 5 'row_id
                KeyAscii = Asc(UCase(Chr(KeyAscii)))
                If Not (((KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = Asc(vbBack) Or KeyAscii = 42 Or KeyAscii = Asc("#") Or KeyAscii = 22)) Then
                    KeyAscii = 0
                End If
        End Select

		If KeyAscii = 39 Or KeyAscii = 124 Then
			KeyAscii = 0
		End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtbegin2_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtbegin2.Enter
        ' Makes _cmdsearch1_0 the default button, so Enter here runs the second search, not the
        ' one used by txtbegin1.
        VB6.SetDefault((Me._cmdsearch1_0), True)
    End Sub

    Private Sub txtbegin2_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtbegin2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Filters the same way as txtbegin1, but follows cmbsort1.
		Select Case cmbsort1.SelectedIndex
            Case 0
                KeyAscii = Asc(UCase(Chr(KeyAscii)))
                If Not (((KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or (KeyAscii >= Asc("B") And KeyAscii <= Asc("F")) Or KeyAscii = Asc(vbBack) Or KeyAscii = 42 Or KeyAscii = Asc("?") Or KeyAscii = 22)) Then
                    KeyAscii = 0
                End If
            Case 5 'row_id
                KeyAscii = Asc(UCase(Chr(KeyAscii)))
                If Not (((KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = Asc(vbBack) Or KeyAscii = 42 Or KeyAscii = Asc("#") Or KeyAscii = 22)) Then
                    KeyAscii = 0
                End If
        End Select

		' Only the apostrophe is rejected here, so the pipe can be typed in this box.
		If KeyAscii = 39 Then
			KeyAscii = 0
		End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtgroup_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtgroup.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Free text is allowed here, except for the apostrophe and the pipe.
		If KeyAscii = 39 Or KeyAscii = 124 Then
			KeyAscii = 0
		End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtPageNumberMDll_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPageNumberMDll.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Only digits and backspace are allowed. Every other key is marked Handled here and also
		' replaced with zero below. Unlike the search boxes, Ctrl+V does not pass.
		If Not (KeyAscii = System.Windows.Forms.Keys.Back) Then
            If Asc(eventArgs.KeyChar) < Asc("0") Or Asc(eventArgs.KeyChar) > Asc("9") Then
                eventArgs.Handled = True
            End If
        End If
        If (KeyAscii >= Asc("0") And KeyAscii <= Asc("9")) Or KeyAscii = Asc(vbBack) Then
            KeyAscii = KeyAscii
        Else
            KeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtrcvr_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtrcvr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Blocks the apostrophe and the pipe, the same as txtgroup.
		If KeyAscii = 39 Or KeyAscii = 124 Then
			KeyAscii = 0
		End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtrcvr1_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtrcvr1.Enter
        ' txtrcvr1 is paired with _cmdsearch_0, like txtbegin1.
        VB6.SetDefault((Me._cmdsearch_0), True)
    End Sub

    Private Sub txtrcvr1_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtrcvr1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Blocks the apostrophe and the pipe, the same as txtgroup.
		If KeyAscii = 39 Or KeyAscii = 124 Then
			KeyAscii = 0
		End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtrcvr2_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtrcvr2.Enter
        ' txtrcvr2 is paired with _cmdsearch1_0, like txtbegin2.
        VB6.SetDefault((Me._cmdsearch1_0), True)
    End Sub

    Private Sub txtrcvr2_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtrcvr2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Blocks the apostrophe and the pipe, the same as txtgroup.
		If KeyAscii = 39 Or KeyAscii = 124 Then
			KeyAscii = 0
		End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtstatus_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtstatus.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' Blocks the apostrophe and the pipe, the same as txtgroup.
		If KeyAscii = 39 Or KeyAscii = 124 Then
			KeyAscii = 0
		End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the panel grid's columns in a fixed order. Each DataPropertyName must match a
    ''' column name in the bound data, or that cell stays empty. Fourteen columns are always added,
    ''' and a fifteenth is added only when index is 1.
    ''' </summary>
    Public Sub tg_panel_setupcol(ByRef tg_panel As DataGridView, ByRef index As Short)
        Dim newCol As DataGridViewColumn

        Dim iCount As Integer = tg_panel.Columns.Count
        ' Old columns are cleared and AutoGenerateColumns is turned off, so repeated calls do not
        ' stack columns and unlisted source fields stay hidden.
        If iCount <> 0 Then
            tg_panel.Columns.Clear()
        End If
        tg_panel.AutoGenerateColumns = False

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            .Name = "Rcvr - Acct #"
            .DataPropertyName = "Rcvr - Acct #"
        End With
        tg_panel.Columns.Add(newCol)


        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            .Name = "Last Name"
            .DataPropertyName = "last_name"
        End With

        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            ' I18N takes a text id and fallback text, which is used for the column name.
            .Name = Internationalization.I18N(216, "First Name")
            .DataPropertyName = "first_name"
        End With

        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            .Name = Internationalization.I18N(271, "Zip Code")
            .DataPropertyName = "zip"
        End With

        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            .Name = Internationalization.I18N(217, "Business")
            .DataPropertyName = "Business"
        End With

        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True

            .Name = "Panel Name"
            .DataPropertyName = "Panel_names"

        End With

        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True

            .Name = Internationalization.I18N(272, "Panel Phone")
            .DataPropertyName = "panel_phone"

        End With

        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            ' The two user-field columns take their names from muser_field1 and muser_field2,
            ' whatever those hold when this runs.
            .Name = muser_field1
            .DataPropertyName = "User_Field1"
        End With

        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            .Name = muser_field2
            .DataPropertyName = "User_Field2"
        End With

        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            .Name = "Create Date"
            .DataPropertyName = "date_entered"
            ' The "d" format shows only the short date part of the bound value.
            .DefaultCellStyle.Format = "d"
        End With
        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            .Name = "Modified Date"
            .DataPropertyName = "date_modify"
            .DefaultCellStyle.Format = "d"
        End With
        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = True
            .Name = "Last Communication date"
            .DataPropertyName = "Last_Communication_date"
            .DefaultCellStyle.Format = "d"
        End With
        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            ' Last_Download and Last_Upload are still bound to data but hidden from view.
            .Visible = False
            .Name = "Last_Download"
            .DataPropertyName = "Last_Download"
        End With
        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        With CType(newCol, DataGridViewTextBoxColumn)
            .Visible = False
            .Name = "Last_Upload"
            .DataPropertyName = "Last_Upload"
        End With
        tg_panel.Columns.Add(newCol)

        newCol = New DataGridViewTextBoxColumn
        ' The job-name column is added only for index 1. Its visibility follows chkAllAcc. Under
        ' Option Strict Off any nonzero CheckState converts to True, so Indeterminate also shows
        ' the column.
        If index = 1 Then
            If chkAllAcc.CheckState Then
                With CType(newCol, DataGridViewTextBoxColumn)
                    .Visible = True
                    .Name = Internationalization.I18N(236, "Mass Download Job Name")
                    .DataPropertyName = "Groupname"
                End With
                tg_panel.Columns.Add(newCol)
            Else
                With CType(newCol, DataGridViewTextBoxColumn)
                    .Name = Internationalization.I18N(236, "Mass Download Job Name")
                    .Visible = False
                    .DataPropertyName = "Groupname"
                End With
                tg_panel.Columns.Add(newCol)
            End If
        End If

    End Sub


    Function ConvertRecordsetToDataset(ByVal rst As ADODB.Recordset) As DataSet
        ' A DataSet table named "Mass_download_Jobs", which binding code can look up by that name.
        ConvertRecordsetToDataset = CompassShellTools.ctlReceiverGroups.ConvertRecordsetToDataset(rst, "Mass_download_Jobs")
    End Function


End Class
