' Handles the buttons that manage mass download jobs on the customer form: deleting, adding,
' editing and modifying the selected job, and two sets of page navigation controls. The selected
' grid row index is used directly as an index into the shared mtGroup array, and the job's id,
' name and status are copied into form-wide fields such as intgroupid and strGroupName before a
' modal dialog opens. Paging handlers change g_nPGrpPageNo or g_nPageNo first and then call
' displaygroupgrid or SetUpGrid, so the page number must be set before the reload call. Button
' enablement is recomputed from the permission values SUB_ACCESS_PANELS, SUB_ADD_SUBSCRIBER_MDL,
' SUB_EDIT_SUBSCRIBER and SUB_DELETE_SUBSCRIBER, where a nonzero value enables the matching
' buttons.
Option Strict Off
Option Explicit On
Partial Friend Class Frmcustomer
	Inherits System.Windows.Forms.Form
	'a cache database of all groups matching the query criteria
	''' <summary>
	''' The row count of one page, used both to size the window and to decide whether Next stays
	''' enabled.
	''' </summary>
	Private Const PAGE_FIVE_HUNDRED As Integer = 500
	''' <summary>
	''' Passed to I18N as default text together with message ids 206 and 207 when a typed page
	''' number is out of range.
	''' </summary>
	Private Const INVALID_PAGE_DISPLAY_FIRST As String = "Invalid Page Number Specified. Displaying the First Page..."
	Private Const INVALID_PAGE_DISPLAY_LAST As String = "Invalid Page Number Specified. Displaying the Last Page..."

	''' <summary>
	''' Read by the case 4 branch of cmdPrevPage_Click as the page number the user typed.
	''' </summary>
	Public WithEvents txtPageNumber As System.Windows.Forms.TextBox
	
	''' <summary>
	''' The handler refuses to delete a job that has records in state 2. Otherwise it asks for
	''' confirmation, sets the group's status to 0 through the subscriber component and reloads the
	''' grid. Any delete leaves the row in Groupname with status 0.
	''' </summary>
	Private Sub btndelete1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btndelete1.Click
		
		On Error GoTo ErrHandler
		Dim nState As Object
		If tg_group.RowCount > 0 Then
			' The grid row index is used as the mtGroup index, so grid order must match the array
			' order.
			intRowCount = tg_group.CurrentRow.Index
			If intRowCount >= 0 Then
				intgroupid = mtGroup(intRowCount).group_id
			End If
		End If
				
		If tg_group.RowCount <> 0 Then
			Dim sSQL As String
			Dim lCount As Short
			Dim oRs As ADODB.Recordset
			
			sSQL = "SELECT count(*) as records from  Unattended_Groups "
			sSQL = sSQL & " WHERE (State=2 AND group_id=" & CStr(intgroupid) & " )"
			
            ' The processing-state check runs only when gODBC is 0 or 1. For any other value the
            ' confirmation is reached directly.
            If gODBC = 0 Or gODBC = 1 Then
                Dim oDBSubscriber As DBPanelServerDNET.DBSubscriber
                oDBSubscriber = New DBPanelServerDNET.DBSubscriber
                If Not oDBSubscriber Is Nothing Then
                    oRs = oDBSubscriber.GetRecordFromUnattendedGroup(intgroupid)
                    ' An empty recordset skips the check, and the job is treated as deletable.
                    If Not oRs.EOF Then
                        lCount = oRs.Fields("records").Value
                        If lCount > 0 Then
                            MsgBox(I18N(116, "The Mass download job is in processing state & hence cannot be deleted."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            oDBSubscriber = Nothing
                            Exit Sub
                        End If
                    End If
                End If
                oDBSubscriber = Nothing
            End If
			' The prompt shows the first cell of the current row, which is the job as the user
			' sees it.
			nState = (I18N(117, "Are you sure to Delete the Mass download job: ") & tg_group.CurrentRow.Cells(0).Value) & vbCr
			Dim iState As Short = MsgBox(nState, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, DOWNLOAD_CAPTION)
			' Cancel returns focus to the grid and changes nothing.
			If iState = MsgBoxResult.Cancel Then
				tg_group.Focus()
				Exit Sub
			Else
				sSQL = "update Groupname set status = 0 where group_id= " & CStr(intgroupid)
                If Not gODBC Then
                    Dim oDBSubscriber As DBPanelServerDNET.DBSubscriber
                    oDBSubscriber = New DBPanelServerDNET.DBSubscriber
                    If Not oDBSubscriber Is Nothing Then
                        oDBSubscriber.UpdateGroupNameStatusToZero(intgroupid)
                    End If


                End If


			End If
			
			' The checks below read mtGroup_Count and RowCount only after displaygroupgrid has
			' run.
			Call displaygroupgrid()
			
			tg_group.Enabled = True
			tg_group.Refresh()
			' With no jobs left, the cached list and the grid's data source are both cleared.
			If mtGroup_Count = 0 Then
				mRecGroupList = Nothing
				tg_group.DataSource = Nothing
			End If
			
			' Each permission is tested for blank first. A value such as "1" gives Abs 1, which is
			' True and enables the buttons, while "0" or blank disables them.
			If tg_group.RowCount > 0 Then
                If Trim(SUB_ACCESS_PANELS) <> "" Then
                    If CBool(System.Math.Abs(SUB_ACCESS_PANELS)) Then
                        cmdmod.Enabled = True
                        CmdSchedule.Enabled = True
                        frmMDI.mnuSchedule.Enabled = True
                    Else
                        cmdmod.Enabled = False
                        CmdSchedule.Enabled = False
                        frmMDI.mnuSchedule.Enabled = False
                    End If
                Else
                    cmdmod.Enabled = False
                    CmdSchedule.Enabled = False
                    frmMDI.mnuSchedule.Enabled = False
                End If
                If Trim(SUB_DELETE_SUBSCRIBER) <> "" Then
                    If CBool(System.Math.Abs(SUB_DELETE_SUBSCRIBER)) Then
                        btndelete1.Enabled = True
                    Else
                        btndelete1.Enabled = False
                    End If

                Else
                    btndelete1.Enabled = False
                End If
                If Trim(SUB_EDIT_SUBSCRIBER) <> "" Then
                    If CBool(System.Math.Abs(SUB_EDIT_SUBSCRIBER)) Then
                        cmdEdit.Enabled = True
                    Else
                        cmdEdit.Enabled = False
                    End If
                Else
                    cmdEdit.Enabled = False
                End If

                If Trim(SUB_ADD_SUBSCRIBER_MDL) <> "" Then
                    If CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL)) Then
                        btnMDLAdd.Enabled = True
                        cmdmodify.Enabled = True
                    Else
                        btnMDLAdd.Enabled = False
                        cmdmodify.Enabled = False
                    End If
                Else
                    btnMDLAdd.Enabled = False

                End If
            Else
                ' With no rows left, every row-dependent action is disabled. btnMDLAdd is not
                ' touched here, so new jobs can still be added.
                btndelete1.Enabled = False
                cmdEdit.Enabled = False
                cmdmodify.Enabled = False
                CmdSchedule.Enabled = False
                frmMDI.mnuSchedule.Enabled = False
                cmdmod.Enabled = False
            End If

            ' Selecting row 0 gives the next action a current row to read.
            If mtGroup_Count > 0 Then
                tg_group.Focus()
                tg_group.Rows(0).Selected = True
            End If
        End If

CleanUp:
		
		Exit Sub
' Error 5 resumes at the statement after the failing one. Any other error shows its number and
' text and leaves through CleanUp.
ErrHandler: 
		Select Case Err.Number
			Case 5
				Resume Next
		End Select
		
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "btndelete1_Click")
		Resume CleanUp
	End Sub
	
	''' <summary>
	''' ShowDialog blocks until the dialog closes, so txtCreate is cleared afterwards and the dialog
	''' starts blank the next time it is shown.
	''' </summary>
	Private Sub btnMDLAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMDLAdd.Click
		frmMDLAdd.ShowDialog()
		frmMDLAdd.txtCreate.Text = ""
		
	End Sub
	
	''' <summary>
	''' The selected job's name, id and status are stored in form-wide fields before Frmgrpedit is
	''' shown modally. Nothing is opened when no jobs exist.
	''' </summary>
	Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click
		
		On Error GoTo ErrHandler
		
        If mtGroup_Count <= 0 Then
            MsgBox(I18N(212, "There are no Mass Download Jobs. Add Mass Download Jobs and then proceed "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Exit Sub
        End If
		If tg_group.Rows.Count > 0 Then
			intRowCount = tg_group.CurrentRow.Index
			If intRowCount >= 0 Then
				strGroupName = mtGroup(intRowCount).groupname
				intgroupid = mtGroup(intRowCount).group_id
				grpstatus = mtGroup(intRowCount).status
			End If
		End If
		
		' Unlike the delete handler, there is no blank test here. Each permission value is
		' converted directly through Math.Abs and CBool.
		CmdSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
		frmMDI.mnuSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
		cmdmod.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
		
        btnMDLAdd.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
		cmdmodify.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
		
		cmdEdit.Enabled = CBool(System.Math.Abs(SUB_EDIT_SUBSCRIBER))
		btndelete1.Enabled = CBool(System.Math.Abs(SUB_DELETE_SUBSCRIBER))
		
		Frmgrpedit.ShowDialog()

CleanUp:
		Exit Sub
ErrHandler: 
		Select Case Err.Number
			Case 5
				Resume Next
		End Select
		
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdEdit_Click")
		Resume CleanUp
	End Sub
	
	''' <summary>
	''' Only m_GroupStatus 2 pages the grid, and the other branches do nothing. The window is reset
	''' to rows 0 to 500 and page 1 before the reload.
	''' </summary>
	Private Sub cmdFirstMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFirstMDll.Click
		On Error GoTo ErrHandler
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Select Case m_GroupStatus
            Case 2
                intGoNextLastGp = False
                lngStartNumGp = 0
                lngEndNumGp = PAGE_FIVE_HUNDRED
                g_nPGrpPageNo = 1
                txtPageNumberMDll.Text = CStr(1)
                displaygroupgrid()
                ' Next stays enabled only when a full page was loaded. For example, 500 rows
                ' enable it, while 320 rows mean there is nothing further and disable it.
                If intCounterGp = PAGE_FIVE_HUNDRED Or mtGroup_Count = PAGE_FIVE_HUNDRED Then
                    cmdNextMDll.Enabled = True
                Else
                    cmdNextMDll.Enabled = False
                End If
            Case Else
                If intstatus = 1 Then
                ElseIf intstatus = 0 Then
                End If
        End Select
        ' These states are set for every m_GroupStatus: on the first page, First and Previous are
        ' off and Last is on.
        cmdLastMDll.Enabled = True
        cmdPreviousMDll.Enabled = False
        cmdFirstMDll.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
CleanUp:
        Exit Sub
ErrHandler:
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdFirstMDll_click")
        Resume CleanUp
    End Sub

    ''' <summary>
    ''' Jumps to the page typed in txtPageNumberMDll with the mode flag set to 3. Val accepts any
    ''' value from 1 to m_rsAllGroup.PageCount, and anything else silently falls back to page 1.
    ''' With PageCount 4, "7" gives page 1, while "2.9" passes the range test and CShort rounds it
    ''' to page 3.
    ''' </summary>
    Private Sub cmdGoMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGoMDll.Click
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Select Case m_GroupStatus
            Case 2
                intGoNextLastGp = 3
                If Val(txtPageNumberMDll.Text) >= 1 And Val(txtPageNumberMDll.Text) <= m_rsAllGroup.PageCount Then
                    g_nPGrpPageNo = CShort(Val(txtPageNumberMDll.Text))
                Else
                    g_nPGrpPageNo = 1
                End If
                displaygroupgrid()
                tg_group.Enabled = True
                tg_group.Focus()
            Case Else
                If intstatus = 1 Then
                ElseIf intstatus = 0 Then
                End If
        End Select
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves to m_rsAllGroup.PageCount with mode flag 2. The flag becomes 0 when txtgroup holds
    ''' filter text, and is reset to 0 after the reload so that later calls do not inherit it.
    ''' </summary>
    Private Sub cmdLastMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLastMDll.Click
		On Error GoTo ErrHandler
        Select Case m_GroupStatus
            Case 2
                g_nPGrpPageNo = m_rsAllGroup.PageCount
                intGoNextLastGp = 2
                If txtgroup.Text <> "" And intGoNextLastGp > 0 Then
                    intGoNextLastGp = 0
                End If
                displaygroupgrid()
                intGoNextLastGp = 0
            Case Else
                If intstatus = 1 Then
                ElseIf intstatus = 0 Then
                End If
        End Select
        ' Next and Last are disabled on the last page. First and Previous are left as they were.
        cmdNextMDll.Enabled = False
        cmdLastMDll.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
CleanUp:
        Exit Sub
ErrHandler:
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdLastMDll_click")
        Resume CleanUp
    End Sub
	
	''' <summary>
	''' Uses intRowCount as already stored rather than rereading the grid's current row. The name
	''' and id therefore come from the row captured by an earlier handler.
	''' </summary>
	Private Sub cmdmod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdmod.Click
		
		On Error GoTo ErrHandler
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If tg_group.RowCount > 0 Then
            If intRowCount >= 0 Then
                strGroupName = mtGroup(intRowCount).groupname
                intgroupid = mtGroup(intRowCount).group_id
            End If
        End If
		
        If mtGroup_Count <= 0 Then
            MsgBox(I18N(205, "There are no Mass Download Jobs. Add Mass Download Jobs and then proceed. "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
		
		CmdSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
		frmMDI.mnuSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
		cmdmod.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
		
        btnMDLAdd.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
		cmdmodify.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
		
		cmdEdit.Enabled = CBool(System.Math.Abs(SUB_EDIT_SUBSCRIBER))
		btndelete1.Enabled = CBool(System.Math.Abs(SUB_DELETE_SUBSCRIBER))
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' opennewform is set just before the test, so FrmMDL is always shown from here. Its state
        ' is 2, where cmdmodify_Click uses 1.
        opennewform = True

        If opennewform = True Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            FrmMDL.SetState = 2
            FrmMDL.ShowDialog()
            Exit Sub
        End If

CleanUp:
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Exit Sub
ErrHandler: 
		Select Case Err.Number
			Case 5
				Resume Next
		End Select
		
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdmod_Click")
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Resume CleanUp
	End Sub
	
	''' <summary>
	''' Opens FrmMDL with state 1 after the same permission refresh as cmdmod_Click. It does not
	''' refresh strGroupName or intgroupid, so the dialog opens with whatever values are already
	''' stored.
	''' </summary>
	Private Sub cmdmodify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdmodify.Click
		
		On Error GoTo ErrHandler
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        If mtGroup_Count <= 0 Then
            MsgBox(I18N(205, "There are no Mass Download Jobs. Add Mass Download Jobs and then proceed. "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

		CmdSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
		frmMDI.mnuSchedule.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
		cmdmod.Enabled = CBool(System.Math.Abs(SUB_ACCESS_PANELS))
		
        btnMDLAdd.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
		cmdmodify.Enabled = CBool(System.Math.Abs(SUB_ADD_SUBSCRIBER_MDL))
		
		cmdEdit.Enabled = CBool(System.Math.Abs(SUB_EDIT_SUBSCRIBER))
		btndelete1.Enabled = CBool(System.Math.Abs(SUB_DELETE_SUBSCRIBER))
		
        opennewform = True
        If opennewform = True Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            ' State 1 is the only difference from the cmdmod launch, which uses 2.
            FrmMDL.SetState = 1
            FrmMDL.ShowDialog()
            Exit Sub
        End If
CleanUp:
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Exit Sub
ErrHandler: 
		Select Case Err.Number
			Case 5
				Resume Next
		End Select
		
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdmodify_Click")
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Resume CleanUp
	End Sub
	
    ''' <summary>
    ''' Advances one page but never past m_rsAllGroup.PageCount. With PageCount 3, page 3 stays 3
    ''' and the grid is reloaded unchanged.
    ''' </summary>
    Private Sub cmdNextMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextMDll.Click
        On Error GoTo ErrHandler
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Select Case m_GroupStatus
            Case 2
                intGoNextLastGp = 1
                If g_nPGrpPageNo < m_rsAllGroup.PageCount Then
                        g_nPGrpPageNo = g_nPGrpPageNo + 1
                End If
                ' When txtgroup holds filter text, the mode flag 1 is replaced by 0 before the
                ' reload.
                If txtgroup.Text <> "" And intGoNextLastGp > 0 Then
                    intGoNextLastGp = 0
                End If
                displaygroupgrid()
                tg_group.Focus()
                intGoNextLastGp = 0
            Case Else
                If intstatus = 1 Then
                ElseIf intstatus = 0 Then
                End If
        End Select
        ' Next and Last are not changed here, even when the last page is reached.
        cmdPreviousMDll.Enabled = True
        cmdFirstMDll.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
CleanUp:
        Exit Sub
ErrHandler:
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdNextMDll_click")
        Resume CleanUp
    End Sub
    ''' <summary>
    ''' Shifts the row window back one page. The old start becomes the new end and the start drops
    ''' by 500. For example, start 1000 gives end 1000 and start 500. When the old start was 0, the
    ''' page number may still drop, but the grid is not reloaded.
    ''' </summary>
    Private Sub cmdPreviousMDll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPreviousMDll.Click
        On Error GoTo ErrHandler
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Select Case m_GroupStatus
            Case 2
                intGoNextLastGp = 0
                lngEndNumGp = lngStartNumGp
                If g_nPGrpPageNo > 1 Then
                        g_nPGrpPageNo = g_nPGrpPageNo - 1
                End If
                If lngEndNumGp > 0 Then
                    lngStartNumGp = lngStartNumGp - PAGE_FIVE_HUNDRED
                    ' The page text is only rewritten when it is non-empty. The button states
                    ' below are derived from that text.
                    If txtPageNumberMDll.Text <> "" Then
                        txtPageNumberMDll.Text = CStr(g_nPGrpPageNo)
                    End If
                    displaygroupgrid()

                End If
            Case Else
                If intstatus = 1 Then
                ElseIf intstatus = 0 Then
                End If
        End Select
        ' A page text of 1 disables First and Previous, while any other numeric page enables them.
        ' Next and Last are always enabled, because moving back leaves later pages.
        If IsNumeric(txtPageNumberMDll.Text) Then

            If CDbl(txtPageNumberMDll.Text) = 1 Then
                cmdPreviousMDll.Enabled = False
                cmdFirstMDll.Enabled = False
            Else
                cmdPreviousMDll.Enabled = True
                cmdFirstMDll.Enabled = True
            End If
        End If
        cmdNextMDll.Enabled = True
        cmdLastMDll.Enabled = True
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
CleanUp:
        Exit Sub
ErrHandler:
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdPreviousMDll_click")
        Resume CleanUp
    End Sub

   
	''' <summary>
	''' Shared handler for four buttons. The last character of the control name picks the action: _0
	''' goes to the first page, _1 to the previous, _2 to the next and _3 to the last. The Mid
	''' conversion runs before On Error is set.
	''' </summary>
	Private Sub cmdPrevPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrevPage_0.Click, cmdPrevPage_1.Click, cmdPrevPage_2.Click, cmdPrevPage_3.Click
		Dim nCommand As Short ' Command
		
		Dim strName As String = CType(eventSender, System.Windows.Forms.Button).Name
		nCommand = CShort(Mid(strName, strName.Length, 1))
		On Error GoTo ErrHandler
		Select Case nCommand
			
			Case 1
				' Previous and Next keep g_nPageNo within 1 to g_nMaxPageNo.
				If g_nPageNo > 1 Then
					g_nPageNo = g_nPageNo - 1
				End If
				
			Case 2
				If g_nPageNo < g_nMaxPageNo Then
					g_nPageNo = g_nPageNo + 1
				End If
				
			Case 0
				g_nPageNo = 1
				
			Case 3
				g_nPageNo = g_nMaxPageNo
				
			Case 4
				
				' A typed page is clamped into range with a message. For example, "abc" goes to
				' page 1, "0" goes to page 1, and "9" with g_nMaxPageNo 5 goes to page 5 with
				' message 207.
				If IsNumeric(txtPageNumber.Text) Then
					' 32768 is one above the largest Short, so such values are reported before the
					' CShort conversion.
					If CInt(txtPageNumber.Text) >= 32768 Then
                        MsgBox(I18N(206, INVALID_PAGE_DISPLAY_FIRST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
						txtPageNumber.Focus()
					End If
					g_nPageNo = CShort(txtPageNumber.Text)
				Else
					
                    MsgBox(I18N(206, INVALID_PAGE_DISPLAY_FIRST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Focus()
					g_nPageNo = 1
				End If
				
				If g_nPageNo > g_nMaxPageNo Then
					g_nPageNo = g_nMaxPageNo
                    MsgBox(I18N(207, INVALID_PAGE_DISPLAY_LAST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    txtPageNumber.Focus()
				ElseIf g_nPageNo < 1 Then 
					g_nPageNo = 1
                    MsgBox(I18N(206, INVALID_PAGE_DISPLAY_FIRST), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
					txtPageNumber.Focus()
				End If
				
		End Select
		' SetUpGrid rebuilds the grid for the new g_nPageNo. A False result leaves immediately.
		If Not SetUpGrid() Then Exit Sub
CleanUp: 
		Exit Sub
ErrHandler: 
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdPrevPage_click")
		Resume CleanUp
		
	End Sub
End Class
