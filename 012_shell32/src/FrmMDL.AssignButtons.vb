' Handles the assign and remove buttons of a mass download form, plus its back, cancel and
' sub-window close buttons. Cmdassign_Click moves the marked customer accounts into or out of the
' group currently selected on Frmcustomer by updating Subscriber.group_id. It also clears each
' account's existing jobs and adds or removes subscription records per panel type revision, then
' reloads both grids. Index 0 assigns rows of tg_panel_1 (backed by mtPanel1 and mmarkedAssign),
' index 1 removes rows of tg_panel_0 (backed by mtpanel and mmarkedRemove), and index 2 only
' clears the grid selections. After each reload the marking arrays are resized to the new row
' counts, so the array indexes keep lining up with the grid rows.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form
	
	'Display PTR Panel Type Rev ID, Panel Type, Revision Level, Assigned and to be assigned
	
	Private Sub Cmdassign_Click(ByVal index As Short)
		Dim aa As Object
		Dim ab As Object
		Dim i As Short
		Dim j As Short
		Dim rc As Short
		Dim intresponse As Short
		Dim _w As Boolean
		Dim akey As ADODB.Field
		Dim aid As ADODB.Field
		Dim asub As Integer
		Dim isub As Integer
		Dim rcode As Integer
		Dim lngjobs As Integer
		Dim language_id(255) As Integer
		Dim total_account_id As Integer
		Dim sqlacct_ID As String
		Dim id_as_panel_group As Short
		
		Dim DBService As DBPanelServerDNET.DBSubscriber
		Dim oSub As PanelServer.clsSubscriber
		Dim acct_ID(255) As Integer
		Dim acct_ID1(255) As Integer
		
		' Any runtime error jumps to cmdassign_err2, which resumes past error 5 and otherwise
		' shows the error and goes to the common exit.
		On Error GoTo cmdassign_err2
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' straccid is cleared and RemoveFlag reset on every click; RemoveFlag becomes -1 only on
		' the remove path, so this shared form state reflects the current operation.
		straccid = ""
		RemoveFlag = 0
		
		'Instantiate Subscriber
		oSub = New PanelServer.clsSubscriber
		If oSub Is Nothing Then
			Exit Sub
		End If
		
		'Instantiate Subscriber
		DBService = New DBPanelServerDNET.DBSubscriber
		If DBService Is Nothing Then
			Exit Sub
		End If
		
		' mma and mmr are recreated with slots 0 to 500 on every click, discarding whatever they
		' held before.
		ReDim mma(500)
		ReDim mmr(500)
		
		
		' For index 2 neither database branch below runs and the refresh block is skipped too;
		' only the button enabling and the selection clearing at the end take effect.
		If index = 2 Then
			
			If tg_panel_0.SelectedRows.Count > 0 Then
				tg_panel_0.ClearSelection()
			End If
			
			If tg_panel_1.SelectedRows.Count > 0 Then
				tg_panel_1.ClearSelection()
			End If
		End If
		
		
		' Assigning needs candidate rows in tg_panel_1; when there are none the click goes
		' straight to the common exit without touching the database.
		If index = 0 Then
			If tg_panel_1.Rows.Count = 0 Then
				MsgBox(I18N(286, "There are no Accounts available to be assigned under this criteria."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
				GoTo cmdassign_err1
			End If
		End If
		
		
		If index = 1 Then
			RemoveFlag = -1
			If tg_panel_0.Rows.Count = 0 Then
				MsgBox(I18N(287, "There are no Accounts available to be removed under this criteria."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
				GoTo cmdassign_err1
			End If
		End If
		
		' The target group is the mtGroup entry at m_nGroupGridRow; when Frmcustomer's group grid
		' is empty, intgroupId keeps whatever value it had before.
		If Frmcustomer.tg_group.RowCount > 0 Then
			intRowCount = m_nGroupGridRow
			intgroupId = mtGroup(intRowCount).group_id
		End If
		
		
		If index = 0 Then
			rc = mtpanel_count
			rc = mtpanel_count1
			rc = tg_panel_0.Rows.Count - 1
			
			' Remove marks are cleared first so they cannot carry over to the other grid when it
			' is reloaded.
			For i = 0 To mtpanel_count - 1
				If mmarkedRemove(i) Then
					mmarkedRemove(i) = False
				End If
			Next 
			
			' Database work in this branch happens only when gODBC is 0 or 1; for any other value
			' the marked rows are skipped.
			If gODBC = 0 Or gODBC = 1 Then
				total_account_id = oSub.GetCountOfMDLJobs(sqlCountAssign)
			End If
			
			
			'this part is for providing assign lookahead
			
			_w = False
			' mtPanel1 shares its indexes with mmarkedAssign, so a marked index i names the
			' account in tg_panel_1 row i. Each marked account gets the group id, matched on
			' Receiver_Group plus account_number with single quotes doubled (O'Neil becomes
			' O''Neil). Its existing jobs are then deleted and a subscription is added for its
			' panel type revision and panel.
			For i = 0 To UBound(mmarkedAssign)
				If (mmarkedAssign(i) = -1) Then
					Dim SQL2 As Object
					SQL2 = "UPDATE  Subscriber SET Subscriber.group_id = " & CStr(intgroupId) & ""
					SQL2 = SQL2 & " WHERE Subscriber.Receiver_Group= '" & Replace(CStr(mtPanel1(i).receiver_group), "'", "''") & "' AND Subscriber.account_number='" & Replace(CStr(mtPanel1(i).account_number), "'", "''") & "'"
					_w = True
					If gODBC = 0 Or gODBC = 1 Then
						rcode = DBService.GeneralUpdateQry(SQL2)
						
						Call deleteexistingjobs(mtPanel1(i).Account_ID)
						Call AddToSubs(mtPanel1(i).panel_type_rev_id, mtPanel1(i).Panel_ID)
					End If
				End If
			Next 
			' When no row was marked, a message is shown and the grids are left untouched.
			If Not _w Then
				MsgBox(I18N(288, " Select the Customer Accounts to be Assigned "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
				GoTo cmdassign_err1
			End If
			
			' Once at least one marked row exists, control jumps to cmdassign_err, where the grids
			' are rebuilt from the database.
			For i = 0 To UBound(mmarkedAssign)
				If (mmarkedAssign(i) = -1) Then
					GoTo cmdassign_err
				End If
			Next 
			
			If index = 0 Then
				GetTotalPTR()
				ReDim mPTR_CountFinal(mintPTR_Count)
				For i = 0 To mintPTR_Count - 1
					If mPTR_Count(i).PTR_ID_Assigned_Count = 0 And mPTR_Count(i).PTR_ID_ToBeAssigned_Count = 0 Then
					ElseIf mPTR_Count(i).PTR_ID_Assigned_Count + mPTR_Count(i).PTR_ID_ToBeAssigned_Count > PAGE_SIZE Then
						j = j + 1
						mPTR_CountFinal(j - 1).panel_type_rev_id = mPTR_Count(i).panel_type_rev_id
						mPTR_CountFinal(j - 1).PTR_ID_Assigned_Count = mPTR_Count(i).PTR_ID_Assigned_Count
						mPTR_CountFinal(j - 1).PTR_ID_ToBeAssigned_Count = mPTR_Count(i).PTR_ID_ToBeAssigned_Count
					End If
				Next 
				
				If j > 0 Then
					ReDim Preserve mPTR_CountFinal(j - 1)
					For i = 0 To j - 1
						If mPTR_CountFinal(i).PTR_ID_Assigned_Count + mPTR_CountFinal(i).PTR_ID_ToBeAssigned_Count > PAGE_SIZE Then
							' Enable TG with data
							vsElastic5.Visible = True
							tg_panel1_setupcol()
							mintPTR_CountRead = j
							tg_panel1.Refresh()
							tg_panel1.DataSource = mdataSet_TotalAccounts
							
							tg_panel1.Enabled = True
							
							' In this case, do not proceed.
							lblDetails.Text = "The following Panel Types have a total of more than 1024 accounts. The maximum number of accounts for a given Panel Type that can be assigned to a Mass Download job cannot be greater than 1024."
							Exit Sub
						End If
					Next 
				End If
			End If
			
			If total_account_id <= 500 Then
				
				For i = 0 To tg_panel_1.Rows.Count - 1
					
					Dim SQL1 As Object
					
					SQL1 = "UPDATE  Subscriber SET Subscriber.group_id = " & CStr(intgroupId) & ""
					SQL1 = SQL1 & " WHERE Subscriber.Receiver_Group= '" & Replace(CStr(mtPanel1(i).receiver_group), "'", "''") & "' AND Subscriber.account_number='" & Replace(CStr(mtPanel1(i).account_number), "'", "''") & "'"
					
					If gODBC = 0 Or gODBC = 1 Then
						rcode = DBService.GeneralUpdateQry(SQL1)
						Call deleteexistingjobs(mtPanel1(i).Account_ID)
						Call AddToSubs(mtPanel1(i).panel_type_rev_id, mtPanel1(i).Panel_ID)
					End If
				Next 
				
			ElseIf total_account_id > 500 Then 
				
				intresponse = CInt(MsgBox(I18N(289, "You are about to Assign more than 500 accounts.") & vbCr & "Do you wish to continue?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Assigning Accounts"))
				
				Select Case intresponse
					
					Case 1 '1 - vbok
						
						If gODBC = 0 Or gODBC = 1 Then
							aa = oSub.GetMDLJobNames(sqlAssign)
							akey = aa.Fields("Panel_ID")
							aid = aa.Fields("panel_type_rev_id")
							While Not aa.EOF
								If IsDBNull(akey.Value) Then
									asub = 0
								Else
									asub = CInt(akey.Value)
								End If
								If IsDBNull(aid.Value) Then
									isub = 0
								Else
									isub = CInt(aid.Value)
								End If
								
								If isub > 0 And asub > 0 Then
									Call AddToSubs(isub, asub)
								End If
								
								aa.MoveNext()
							End While
							
							If chkAllAcc.CheckState <> 0 Then
								Call deleteexistingjobs(0)
							End If
							ab = "SELECT Subscriber.Account_id from "
							
							If chkAllAcc.CheckState And Trim(txtbegin1.Text) <> "" And cmbsort1.SelectedIndex = 11 Then
								
								
								ab = ab & "GroupName INNER JOIN (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID) ON GroupName.group_id = Subscriber.group_id "
							Else
								ab = ab & "Subscriber INNER JOIN panel ON Subscriber.Panel_ID = panel.panel_ID "
							End If
							
							ab = ab & " where " & (Mid(sqlAssignupdate, 7))
							
							sqlacct_ID = "UPDATE  Subscriber SET Subscriber.group_id = " & CStr(intgroupId) & ""
							sqlacct_ID = sqlacct_ID & " WHERE Subscriber.account_id in ( " & ab & " )"
							
							rcode = DBService.GeneralUpdateQry(sqlacct_ID)
						End If
						
					Case 2 '2 - vbcancel
						GoTo cmdassign_err1
				End Select
			End If
			
			
		ElseIf index = 1 Then 'unassign
			
			rc = mtpanel_count
			rc = mtpanel_count1
			rc = tg_panel_1.Rows.Count - 1
			
			' Mirrors the assign path: assign marks are cleared so only the remove selection is
			' acted on.
			For i = 0 To mtpanel_count1 - 1
				If mmarkedAssign(i) Then
					mmarkedAssign(i) = False
				End If
			Next 
			If gODBC = 0 Or gODBC = 1 Then
				lngjobs = oSub.GetCountOfMDLJobs(sqlCountRemove)
			End If
			
			'this part is for providing remove lookahead
			
			_w = False
			' Jobs are deleted before the group id is set to null, and here the stored account
			' number is compared after LTrim. The code then counts active subscribers (status 1)
			' still in the group with the same panel type revision. Only when that count is 0 does
			' RemoveRecords drop the subscription records. Example: two accounts of revision 7 in
			' the group; removing the first leaves a count of 1, so the records stay, and removing
			' the second gives 0, so they go.
			For i = 0 To UBound(mmarkedRemove)
				If mmarkedRemove(i) = -1 Then
					_w = True
					
					Call deleteexistingjobs(mtpanel(i).Account_ID)
					Dim SQL1 As Object
					SQL1 = "UPDATE  Subscriber SET Subscriber.group_id = null "
					SQL1 = SQL1 & " WHERE Subscriber.Receiver_Group= '" & Replace(CStr(mtpanel(i).receiver_group), "'", "''") & "' AND LTrim(Subscriber.account_number)='" & Replace(CStr(mtpanel(i).account_number), "'", "''") & "'"
					If gODBC = 0 Or gODBC = 1 Then
						rcode = DBService.GeneralUpdateQry(SQL1)
						SQL1 = "select count(*) as abc from (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID) "
						SQL1 = SQL1 & " WHERE Subscriber.Subscriber_status=1 AND Subscriber.group_id=" & intgroupId & " and "
						SQL1 = SQL1 & " Panel.Panel_Type_Rev_ID= " & mtpanel(i).panel_type_rev_id
						id_as_panel_group = oSub.GetCountOfMDLJobs(SQL1)
						If id_as_panel_group = 0 Then
							Call RemoveRecords(mtpanel(i).panel_type_rev_id, mtpanel(i).Panel_ID)
						End If
					End If
				End If
			Next 
			' When no row was marked for removal, a message is shown and the grids are left
			' untouched.
			If Not _w Then
				MsgBox(I18N(290, " Select the Customer Accounts to be Removed "), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
				GoTo cmdassign_err1
			End If
			
			' As on the assign path, any marked row sends control to the grid rebuild.
			For i = 0 To UBound(mmarkedRemove)
				If mmarkedRemove(i) = -1 Then
					GoTo cmdassign_err
				End If
			Next 
			
			
			If lngjobs <= 500 Then
				
				For i = 0 To tg_panel_0.Rows.Count - 1
					
					
					Call deleteexistingjobs(mtpanel(i).Account_ID)
					
					
					Dim SQL12 As Object
					SQL12 = "UPDATE  Subscriber SET Subscriber.group_id = Null "
					SQL12 = SQL12 & " WHERE Subscriber.Receiver_Group= '" & Replace(CStr(mtpanel(i).receiver_group), "'", "''") & "' AND Subscriber.account_number='" & Replace(CStr(mtpanel(i).account_number), "'", "''") & "'"
					If gODBC = 0 Or gODBC = 1 Then
						rcode = DBService.GeneralUpdateQry(SQL12)
						SQL12 = "select count(*) as abc from (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID) "
						SQL12 = SQL12 & " WHERE Subscriber.Subscriber_status=1 AND Subscriber.group_id=" & intgroupId & " and "
						SQL12 = SQL12 & " Panel.Panel_Type_Rev_ID= " & mtpanel(i).panel_type_rev_id
						id_as_panel_group = oSub.GetCountOfMDLJobs(SQL12)
						
						If id_as_panel_group = 0 Then
							Call RemoveRecords(mtpanel(i).panel_type_rev_id, mtpanel(i).Panel_ID)
						End If
					End If
				Next 
			ElseIf lngjobs > 500 Then 
				intresponse = CInt(MsgBox(I18N(291, "You are about to Unassign more than 500 accounts.") & vbCr & "Do you wish to continue?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Unassigning Accounts"))
				Select Case intresponse
					
					Case 1 '1 - vbok
						
						
						If gODBC = 0 Or gODBC = 1 Then
							aa = oSub.GetMDLJobNames(sqlremove)
							akey = aa.Fields("Panel_ID")
							aid = aa.Fields("panel_type_rev_id")
							While Not aa.EOF
								If IsDBNull(akey.Value) Then
									asub = 0
								Else
									asub = CInt(akey.Value)
								End If
								If IsDBNull(aid.Value) Then
									isub = 0
								Else
									isub = CInt(aid.Value)
								End If
								
								If isub > 0 And asub > 0 Then
									Call RemoveRecords(isub, asub)
								End If
								
								aa.MoveNext()
							End While
							Call deleteexistingjobs(0)
							If gODBC = 1 Then
								sqlacct_ID = "UPDATE Subscriber SET Subscriber.group_id = null from subscriber  inner join panel "
								sqlacct_ID = sqlacct_ID & "on panel.Panel_ID = Subscriber.panel_ID and " & (Mid(sqlremoveupdate, 7))
							Else
								sqlacct_ID = "UPDATE Subscriber INNER JOIN PANEL ON SUBSCRIBER.PANEL_ID = PANEL.PANEL_ID "
								sqlacct_ID = sqlacct_ID & "SET Subscriber.group_id = Null " & sqlremoveupdate
							End If
							rcode = DBService.GeneralUpdateQry(sqlacct_ID)
							aa.Close()
						End If
						
					Case 2 '2 - vbcancel
						tg_panel_1.Refresh()
						GoTo cmdassign_err1
				End Select
			End If
			
		End If
		
		
' The remove path reloads the assigned grid (tg_panel_0) first and then the candidate grid; the
' assign path does the same in the opposite order. Each mark array is resized to its grid's new
' count, so a count of 3 gives indexes 0 to 2, all unmarked. With a count of 0 the array keeps its
' old size and the emptied grid loses its data source.
cmdassign_err: 
		If index = 1 Then
			intCheckAssign = 1
			Call DisplayPanelGrid()
			
			If mtpanel_count > 0 Then
				ReDim mmarkedRemove(mtpanel_count - 1)
			End If
			tg_panel_0.Refresh()
			tg_panel_0.Enabled = True
			
			If mtpanel_count = 0 Then
				tg_panel_0.DataSource = Nothing
			End If
			
			intCheckRemove = 1
			Call DisplayPanelGrid1()
			
			tg_panel_1.Refresh()
			tg_panel_1.Enabled = True
			If mtpanel_count1 > 0 Then
				ReDim mmarkedAssign(mtpanel_count1 - 1)
			End If
		ElseIf index = 0 Then
			intCheckRemove = 1
			Call DisplayPanelGrid1()
			
			tg_panel_1.Refresh()
			tg_panel_1.Enabled = True
			
			If mtpanel_count1 > 0 Then
				ReDim mmarkedAssign(mtpanel_count1 - 1)
			End If
			
			If mtpanel_count1 = 0 Then
				tg_panel_1.DataSource = Nothing
			End If
			
			intCheckAssign = 1
			Call DisplayPanelGrid()
			
			If mtpanel_count > 0 Then
				ReDim mmarkedRemove(mtpanel_count - 1)
			End If
			
			tg_panel_0.Refresh()
			tg_panel_0.Enabled = True
			
		End If
		
		' Each button is enabled only while its source grid has rows: assign needs candidates,
		' remove needs assigned accounts.
		If tg_panel_1.Rows.Count > 0 Then
			_Cmdassign_0.Enabled = True
		Else
			_Cmdassign_0.Enabled = False
		End If
		
		If tg_panel_0.Rows.Count > 0 Then
			_Cmdassign_1.Enabled = True
		Else
			_Cmdassign_1.Enabled = False
		End If
		
		' The refresh path sets the default cursor here and then falls through into the common
		' exit below.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
' Common exit for success, validation messages and cancels: restores the cursor and clears both
' grid selections so no stale highlight looks like a pending mark.
cmdassign_err1: 
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		tg_panel_0.ClearSelection()
		tg_panel_1.ClearSelection()
		Exit Sub
		
cmdassign_err2: 
		' Error 5 (invalid procedure call or argument) resumes at the statement after the one that
		' failed. Any other error is shown with its number, and the method then leaves through the
		' common exit.
		Select Case Err.Number
			Case 5
				Resume Next
		End Select
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "Cmdassign_Click")
		Resume cmdassign_err1
	End Sub
	Private Sub Cmdback_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cmdback.Click
		On Error GoTo CmdnextError
		' Closing the form is the only action here; an error during close is shown with the
		' caption cmdback and then the handler exits.
		Close()
		
cmdnext_err: 
		Exit Sub
		
CmdnextError: 
		Select Case Err.Number
		End Select
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdback")
		Resume cmdnext_err
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Dim Lngjobs As Short
		Dim Sql As String
		Dim oSubscriber As DBPanelServerDNET.DBSubscriber
		
		
		On Error GoTo cmdexit_err1
		
		oSubscriber = New DBPanelServerDNET.DBSubscriber
		
		
		
		If gODBC = 0 Then
			Sql = "SELECT * FROM Unattended_Batches where group_id= " & CStr(intgroupId) & " And state = 1"
		Else
			Sql = "SELECT count(*) as abc FROM Unattended_Batches where group_id= " & CStr(intgroupId) & " And state = 1"
		End If
		
		If gODBC <> 0 Then
		End If
		
		If Lngjobs = 1 Then
		End If
		
		' The form is closed before the subscriber reference is released; errors go to
		' cmdexit_err1, which reports them under the caption cmdexit_Click.
		Me.Close()
		
		If Not oSubscriber Is Nothing Then
			oSubscriber = Nothing
		End If
		
cmdexit_err: 
		Exit Sub
		
cmdexit_err1: 
		Select Case Err.Number
		End Select
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "cmdexit_Click")
		Resume cmdexit_err
	End Sub
	
	Private Sub cmdCloseSubWindow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCloseSubWindow.Click
		' Hiding Panel1 and sending it behind the other controls lets the main form controls show
		' through again.
		Panel1.Visible = False
		Panel1.SendToBack()
	End Sub
End Class
