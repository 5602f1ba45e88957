' Builds and runs the query behind the form's batch "more info" grid: subscribers are joined to
' their unattended batches and filtered by receiver, panel type revision, batch status mode and an
' optional typed prefix, then ordered by the column picked in cmbsort. A count query cut from the
' same statement drives 500-row paging, and only rows whose running position falls between
' lngStartNumMI and lngEndNumMI are copied into the shared gSubscriberPanel1 buffer. That buffer
' and its count gSubscriberPanelcount1 are then passed to CreateMoreInfoDataTable before
' tg_moreinfo is bound to mDatatable_MoreInfo. Page state and the navigation buttons are set
' before and after the load according to intGoNextLastMI. Normal completion and the error handler
' both finish at LbledGOTO, which releases the database objects.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form


	''' <summary>
	''' Index, rcvr and BEGIN are ByRef and are changed here: rcvr and BEGIN are trimmed and echoed
	''' into txtrcvr and txtbegin, and Index is overwritten with cmbsort.SelectedIndex once the FROM
	''' clause has been built. So the caller's Index only affects whether the panel join is added. A
	''' positive PTR_ID restricts results to one panel type revision, or to all of its revisions
	''' when AllRevisions is non-zero. form_loading = 0 lets the cleanup re-enable the customer
	''' controls.
	''' </summary>
	Public Sub do_sql1(ByRef Index As Short, ByRef rcvr As String, ByRef BEGIN As String, ByVal PTR_ID As Integer, ByVal AllRevisions As Short, ByRef form_loading As Short)
		Dim sqldate As String
		Dim y As Short
		Dim temp As Object
		Dim temp1 As Object
		Dim comPort As Object
		Dim temp11 As String
		Dim temp12 As String
		Dim temp_str As String
		Dim temp13 As String
		Dim STR_Renamed As String
		Dim retry As Object
		Dim temp2 As Object
		Dim COUNT_Renamed As Short
		Dim temp3 As String
		Dim item As Short
		Dim temp4 As Object
		Dim temp5 As Object
		Dim rec_result As Integer
		Dim b As Short
		Dim q As Short
		Dim DUMMY1 As Object
		Dim datenametemp As String
		Dim ptrid_string As String
		Dim datenametemp1 As String
		Dim times_downloaded As Integer
		Dim vfpdate, vfpdate1, vfpdate2, vfpdatevalue As Object
		Dim dateval As Date
		Dim datevalue, datename As String
		Dim times As Object
		Dim itemdata As Short
		Dim datenamesORT As String
		Dim dateSort As String
		' Every runtime error jumps to L1, which shows a message box and resumes at LbledGOTO so
		' the recordsets still get closed.
		On Error GoTo L1
		Dim DUMMY_Renamed As New VB6.FixedLengthString(1)
		Const MAX_RECORDS As Short = 255


		Const NUM_FIELDS As Short = 7
		Const MAX_SEL_STMT_LEN As Short = 750


		Dim vfpd, vfpd1 As Date

		Dim cursor_type As Short
		Dim x As Short
		Dim row As Short
		Dim objResultset As ADODB.Recordset
		Dim SqlStmt, SqlPanelJobNames As String
		Dim PTR_str As String
		Dim begin_sql As String
		Dim found_flag, errcode As Short
		Dim empty_string As Short
		Dim groupflag As Boolean
		Dim y1 As Short
		Dim count1 As Short
		Dim asddas, FvDownload_datestring As String
		Dim InsertBy As Short
		Dim InsertBy1 As Short
		Dim I As Short
		Dim field_account_number, field_last_name, field_first_name, field_zip, field_Business As ADODB.Field
		Dim field_user_field1, field_user_field2, field_account_ID, field_panel_ID, field_receiver_group As ADODB.Field
		Dim field_panel_type_rev_ID, field_last_upload_datetime1, field_last_download_datetime, field_panel_phone As ADODB.Field
		Dim field_TIMESTAMP_cr, field_Unattended_Batch_ID, field_Retry_count, field_last_attempt_datetime1, field_state As ADODB.Field
		Dim field_users_name, field_comm_phone, field_pc_initiated As ADODB.Field
		Dim pr_ID(MAX_RECORDS) As Integer
		Dim pr_account_number(MAX_RECORDS) As StrBuffer
		Dim pr_last_name(MAX_RECORDS) As StrBuffer
		Dim pr_first_name(MAX_RECORDS) As StrBuffer
		Dim pr_zip(MAX_RECORDS) As StrBuffer
		Dim pr_Business(MAX_RECORDS) As StrBuffer
		Dim pr_user_field1(MAX_RECORDS) As StrBuffer
		Dim pr_user_field2(MAX_RECORDS) As StrBuffer
		Dim pr_panel_ID(MAX_RECORDS) As Integer
		Dim pr_panel_type_rev_id(MAX_RECORDS) As Integer
		Dim pr_Unattended_Batch_Id(MAX_RECORDS) As Integer
		Dim pr_Retry_count(MAX_RECORDS) As Integer
		Dim pr_receiver_group(MAX_RECORDS) As StrBuffer
		Dim TIMESTAMP_cr(MAX_RECORDS) As TIMESTAMP_STRUCT
		Dim pr_date_time(MAX_RECORDS) As TIMESTAMP_STRUCT
		Dim pr_last_attempt_datetime(MAX_RECORDS) As TIMESTAMP_STRUCT
		Dim pr_final_enddatetime(MAX_RECORDS) As TIMESTAMP_STRUCT
		Dim pr_users_name(MAX_RECORDS) As StrBuffer
		Dim pr_last_upload(MAX_RECORDS) As TIMESTAMP_STRUCT
		Dim pr_state(MAX_RECORDS) As Integer
		Dim pr_last_download(MAX_RECORDS) As TIMESTAMP_STRUCT
		Dim pr_date_time_sort(MAX_RECORDS) As TIMESTAMP_STRUCT
		Dim pr_pc_initiated(MAX_RECORDS) As Integer
		Dim pr_date_time_sort1(MAX_RECORDS) As TIMESTAMP_STRUCT
		Dim pr_bll_usage(MAX_RECORDS) As Integer
		Dim pr_panel_phone(MAX_RECORDS) As StrBuffer
		Dim pr_download_datetime(MAX_RECORDS) As TIMESTAMP_STRUCT
		'DIM to store Comm_Phone
		Dim pr_comm_phone(MAX_RECORDS) As StrBuffer
		Dim pr_sub_status(MAX_RECORDS) As Integer
		Dim ProgressbarRows As Integer
		Dim pc_initiated As Short
		Dim temp20 As Object
		Dim counter1 As Integer
		Dim Periodvalue As Short
		Dim Periodday As Date
		Dim sorting As Short
		Dim column As DataGridViewColumn
		Dim empty_comm_string As Boolean
		Dim rs1 As ADODB.Recordset
		Dim rs As ADODB.Recordset
		Dim PanelsOnSite As Short
		Dim radSelectedPanel As Short
		Dim subscriber_selected As Object
		Dim empty_panel_id As Short
		Dim STATE_STR As String
		Dim mDBS_customer As DBPanelServerDNET.DBSubscriber
		Dim rowsEffected As Integer
		Dim rowsEffected1 As Integer
		Dim PanelTypeRevID As String
		Dim PTR_ID1 As String
		Dim PanelServer As PTServerDNET.clsProducts
		Dim PanelTypeRS As ADODB.Recordset
		Dim icnt As Short
		Dim ptrid() As String
		Dim starttime_str() As String
		Dim endtime_str() As String
		Dim ptridstr As String
		Dim blank_account As String
		Dim MoreInfo_Rs4 As ADODB.Recordset
		Dim checkReceiver As Short
		Dim rc As String
		Dim MoreInfo_Rs5 As ADODB.Recordset
		Dim bll As Object
		Dim extrainfo As String
		Dim count8 As Integer
		Dim field_normal_array(,) As Object
		Dim count9 As Integer
		Dim icnt1 As Short

		'The modes used in PC Jobs tab
		'Set Whole-Time Flag
		Dim Set_WT_Flag As Short

		Dim radSelectedPanel1 As Short

		On Error GoTo L1
		rc = ""

		' One DBSubscriber instance runs every update, count and select query in this method and
		' is released in the cleanup block.
		mDBS_customer = New DBPanelServerDNET.DBSubscriber
		' The batch mode is cleared here and set to the final radSelectedPanel1 value once the
		' status filter is known.
		mPC_Batches_mode = 0
		'V4299+
		If cmbBatchStatus1.SelectedIndex = 4 Then
			radSelectedPanel1 = 11
			cmdactivitylog.Enabled = False
			btnmoreinfo_del.Enabled = False
		Else
			radSelectedPanel1 = VB6.GetItemData(cmbBatchStatusMI, Math.Max(cmbBatchStatusMI.SelectedIndex, 0))
			cmdactivitylog.Enabled = True
			btnmoreinfo_del.Enabled = True
		End If
		' With no status selected, Set_WT_Flag stays 0, so neither the batch columns nor the
		' Date_Time handling below are used.
		If cmbBatchStatusMI.SelectedIndex <> -1 Then
			itemdata = VB6.GetItemData(cmbBatchStatusMI, cmbBatchStatusMI.SelectedIndex)


			' Item data 16 selects the Date_Time mode (flag 2). Any other status first expires
			' overdue batches: rows in states 0, 5, 7, 9 or 11 whose End_DateTime is already past
			' are set to state 8, which the query's CASE labels "Expired". The ODBC form compares
			' with UTC now, the Jet form with local Now as an OLE date.
			If itemdata = 16 Then
				Set_WT_Flag = 2
			Else
				Set_WT_Flag = 3
				If gODBC Then
					SqlStmt = "UPDATE unattended_batches SET state = 8"

					SqlStmt = SqlStmt & " where Unattended_Batches.state IN (0,5,7,9,11)"
					SqlStmt = SqlStmt & " AND Unattended_Batches.End_DateTime < " & ODBC_DateToSQL(DateTime.UtcNow)

					rowsEffected1 = mDBS_customer.GeneralUpdateQry(SqlStmt)

				Else
					SqlStmt = "UPDATE unattended_batches SET state = 8"

					SqlStmt = SqlStmt & " where Unattended_Batches.state IN (0,5,7,9,11)"
					SqlStmt = SqlStmt & " AND Unattended_Batches.End_DateTime < " & JET_DateToSQL(Now.ToOADate)
					rowsEffected = mDBS_customer.GeneralUpdateQry(SqlStmt)

				End If
			End If
		End If
		'V4299-
		BEGIN = Trim(BEGIN)
		rcvr = Trim(rcvr)

		If rcvr <> txtrcvr.Text Then txtrcvr.Text = rcvr
		If BEGIN <> txtbegin.Text Then txtbegin.Text = BEGIN

		'V4353+
		If PTR_ID > 0 Then
			If AllRevisions Then
				' The comma list in rc is only built when AllRevisions is set and the panel text
				' contains a dash; otherwise rc stays empty and the filter below falls back to
				' equality on PTR_ID.
				y = InStr(ctlSingleList1.Panel_rev_text, "-")
				If y Then
					PanelTypeRevID = VB.Left(ctlSingleList1.Panel_rev_text, y)
					Dim ptr_rs, ptr_rec As ADODB.Recordset
					ptr_rs = New ADODB.Recordset
					PanelServer = New PTServerDNET.clsProducts
					' GetRows fetches only the panel_type_rev_id column, so the array is one
					' column by N rows and UBound on dimension 2 is the last row index. For
					' revisions 12, 13 and 14, the loop makes "12,13,14," and the trailing comma
					' is then trimmed off.
					ptr_rs = PanelServer.PanelTypeAllRevs(PTR_ID)
					If Not ptr_rs Is Nothing Then
						Dim arrPTRS(,) As Object
						arrPTRS = ptr_rs.GetRows(, ADODB.BookmarkEnum.adBookmarkFirst, "panel_type_rev_id")
						COUNT_Renamed = UBound(arrPTRS, 2)
						Dim arrPTRKeys(COUNT_Renamed + 1) As Integer
						For item = 0 To COUNT_Renamed
							rc = rc + CStr(arrPTRS(0, item)) + ","
						Next item
						If VB.Right(rc, 1) = "," Then
							rc = VB.Left(rc, Len(rc) - 1)
						End If
						ptr_rs = Nothing
					End If
				End If
			End If
		End If
		'V4353-


		If Set_WT_Flag = 2 And PTR_ID <= 0 Then
			'After loading the panel when user click "Add to List" Then
			'We should directly give the Query for pc_initiated = 0
		ElseIf gODBC Or Index = 5 Or PTR_ID > 0 Then
			InsertBy = True
		End If
		'Batch Status "Unscheduled" then only add the batches status
		If Set_WT_Flag = 3 Then
			InsertBy1 = True
		End If
		SqlStmt = "SELECT Subscriber.account_number, Subscriber.last_name, Subscriber.first_name"

		SqlStmt = SqlStmt & ", Subscriber.zip, Subscriber.Business"

		SqlStmt = SqlStmt & ", Subscriber.user_field1, Subscriber.user_field2, Subscriber.Account_id"

		SqlStmt = SqlStmt & ", Subscriber.panel_ID "
		If InsertBy Then
			SqlStmt = SqlStmt & ", Panel.panel_type_rev_id "
		End If
		SqlStmt = SqlStmt & ", Subscriber.receiver_group"

		If InsertBy Then
			SqlStmt = SqlStmt & ", Panel.Last_Upload, Panel.Last_Download, panel.panel_phone"
		End If

		' On ODBC, Date_Time is the panel's Last_Upload, which needs the panel join that InsertBy
		' always provides on ODBC. Jet selects a constant 0 instead.
		If gODBC Then
			SqlStmt = SqlStmt & ", Panel.Last_Upload as Date_Time"
		Else
			SqlStmt = SqlStmt & ", 0 as Date_Time"
		End If
		If InsertBy1 Then
			If gODBC Then
				' The SQL Server branch labels states with a CASE expression. Jet's choose() is
				' 1-based, hence State+1, and its list stops at 'Retry', so a state 11 batch gets
				' its "To be Scheduled" label only from the Select Case in the load loop.
				SqlStmt = SqlStmt & ", Unattended_Batch_ID,  Retry_count, last_Attempt_DateTime,Unattended_Batches.State, 'state2' = case when Unattended_Batches.State = 0  then 'Pending' when Unattended_Batches.State = 1  then 'ReScheduling' when Unattended_Batches.State = 2  then 'Processing' when Unattended_Batches.State = 3  then 'Finished' when Unattended_Batches.State = 4  then 'Failed' when Unattended_Batches.State = 5  then 'Priority' when Unattended_Batches.State = 6  then 'Finished with Info' when Unattended_Batches.State = 7  then 'Callback' when Unattended_Batches.State = 8  then 'Expired' when Unattended_Batches.State = 9  then 'Retry'when Unattended_Batches.State = 11  then 'To be scheduled' end"
			Else
				SqlStmt = SqlStmt & ", Unattended_Batch_ID,  Retry_count, last_Attempt_DateTime,Unattended_Batches.State, choose(Unattended_Batches.State+1, 'Pending', 'ReScheduling', 'Processing', 'Finished', 'Failed', 'Priority', 'Finished with Info', 'Callback', 'Expired', 'Retry') as state2"
			End If
			SqlStmt = SqlStmt & ", Users.name AS users_name ,Unattended_Batches.Panel_Phone_Number as CommPhone, Unattended_Batches.PC_Initiated as PCInitiate"
		End If

		SqlStmt = SqlStmt & " FROM "


		If InsertBy Then
			SqlStmt = SqlStmt & "( panel INNER JOIN Subscriber"
			SqlStmt = SqlStmt & " ON panel.Panel_ID = Subscriber.panel_ID)"
		Else
			SqlStmt = SqlStmt & " Subscriber"
		End If

		' Every row is one batch joined to its subscriber through account_id; the users join is a
		' LEFT JOIN so batches with no matching user still appear with a null users_name.
		SqlStmt = SqlStmt & " INNER JOIN (Unattended_Batches LEFT JOIN users ON Unattended_Batches.User_ID = users.User_ID)"
		SqlStmt = SqlStmt & " ON subscriber.account_id = Unattended_Batches.account_id"

		SqlStmt = SqlStmt & " WHERE Subscriber.subscriber_status = 1"


		' The receiver filter uses LIKE with single quotes doubled, but adds no wildcard, so it
		' matches exactly unless the caller's text contains one.
		If Len(rcvr) > 0 Then
			SqlStmt = SqlStmt & " AND (Subscriber.receiver_group like '" & Replace(rcvr, "'", "''") & "') "
		End If


		If PTR_ID > 0 Then
			'V4353+
			If InStr(rc, ",") Then
				SqlStmt = SqlStmt & " AND (Panel.Panel_type_Rev_id IN (" & rc & "))"
			Else
				SqlStmt = SqlStmt & " AND (Panel.Panel_type_Rev_id = " & PTR_ID & ")"
			End If

		End If

		' A selection is forced here so later reads of the status combo never see -1.
		If cmbBatchStatusMI.SelectedIndex = -1 Then
			cmbBatchStatusMI.SelectedIndex = 0
		End If
		mPC_Batches_mode = radSelectedPanel1

		' Every branch limits rows to group intgroupid. All except mode 11 also require unattended
		' group gunattid; mode 11 instead takes batches with no unattended group (null or 0) in
		' state 11. The unlisted modes fall to the last branch, which uses the mode number itself
		' as the state.
		If radSelectedPanel1 = 12 Then 'in UI it is "All"
			'V3791+
			SqlStmt = SqlStmt & " and unattended_batches.group_id = " & intgroupid & " and unattended_batches.unattended_group_id= " & gunattid & " AND Unattended_Batches.state IN (0,1,2,3,4,5,6,7,8,9)"
			'V3791-
		ElseIf radSelectedPanel1 = 15 Then
			SqlStmt = SqlStmt & " and unattended_batches.group_id =" & intgroupid & " and unattended_batches.unattended_group_id= " & gunattid & " AND Unattended_Batches.state IN (0,1,2,5,7,9)"
		ElseIf radSelectedPanel1 = -2 Then 'in UI it is "Unscheduled"
			SqlStmt = SqlStmt & "  and unattended_batches.group_id =" & intgroupid & " and unattended_batches.unattended_group_id= " & gunattid & " AND Unattended_Batches.state IN (0,5,9)"

		ElseIf radSelectedPanel1 = 11 Then
			If gODBC Then
				SqlStmt = SqlStmt & " and unattended_batches.group_id = " & intgroupid & " and (unattended_batches.unattended_group_id is null or unattended_batches.unattended_group_id = 0) AND Unattended_Batches.state =11 "
			Else
				SqlStmt = SqlStmt & " and unattended_batches.group_id = " & intgroupid & " and (unattended_batches.unattended_group_id is null or unattended_batches.unattended_group_id = 0) AND Unattended_Batches.state =11 "
			End If
		ElseIf radSelectedPanel1 = 17 Or radSelectedPanel1 = 18 Then
			' Modes 17 and 18 split the same active states on one test: a PC-initiated batch whose
			' Panel_Phone_Number is null, empty or "-". Mode 18 keeps only those batches and mode
			' 17 excludes them.
			SqlStmt = SqlStmt & " and unattended_batches.group_id =" & intgroupid & " and unattended_batches.unattended_group_id= " & gunattid & " AND Unattended_Batches.state IN (0,1,2,5,7,9)"
			If radSelectedPanel1 = 18 Then
				SqlStmt = SqlStmt & " And ((Unattended_Batches.Panel_Phone_Number is Null or Unattended_Batches.Panel_Phone_Number='' or Unattended_Batches.Panel_Phone_Number='-') and  Unattended_Batches.PC_Initiated <> 0)"
			Else
				SqlStmt = SqlStmt & " And Not ((Unattended_Batches.Panel_Phone_Number is Null or Unattended_Batches.Panel_Phone_Number='' or Unattended_Batches.Panel_Phone_Number='-') and  Unattended_Batches.PC_Initiated <> 0)"
			End If
		ElseIf radSelectedPanel1 = 3 Then 'in UI it is "Finished"
			SqlStmt = SqlStmt & " and unattended_batches.group_id =" & intgroupid & " and unattended_batches.unattended_group_id= " & gunattid & " AND Unattended_Batches.state IN (3,6)"

		ElseIf radSelectedPanel1 = 14 Or radSelectedPanel1 = 13 Then
			' Modes 13 and 14 take the pending, priority and retry states; 14 keeps PC_Initiated =
			' 0, and 13 keeps PC_Initiated = 1 only on ODBC, while on Jet it adds no flag test.
			SqlStmt = SqlStmt & " and unattended_batches.group_id =" & intgroupid & " and unattended_batches.unattended_group_id= " & gunattid & " AND Unattended_Batches.state IN (0,5,9)"
			' And when it is "PC-Initiated" UI option = 13
			If radSelectedPanel1 = 14 Then
				SqlStmt = SqlStmt & " AND Unattended_Batches.PC_Initiated = 0"
			ElseIf gODBC Then
				SqlStmt = SqlStmt & " AND Unattended_Batches.PC_Initiated = 1"
			End If
		ElseIf radSelectedPanel1 = 4 Then
			SqlStmt = SqlStmt & " and unattended_batches.group_id =" & intgroupid & " and unattended_batches.unattended_group_id= " & gunattid & " AND Unattended_Batches.state in (4, 8) "
		Else

			SqlStmt = SqlStmt & " and unattended_batches.group_id =" & intgroupid & " and unattended_batches.unattended_group_id= " & gunattid & " AND Unattended_Batches.state = " & radSelectedPanel1

		End If

		' empty_string is set when a prefix was typed; only then does the chosen sort column get a
		' LIKE filter.
		If Len(BEGIN) > 0 Then empty_string = True

		If gODBC Then
			DUMMY_Renamed.Value = "%"
		Else
			DUMMY_Renamed.Value = "*"
		End If
		' Whatever the database branch above chose, the wildcard used in every prefix filter is
		' "%".
		DUMMY_Renamed.Value = "%"

		begin_sql = Replace(BEGIN, "'", "''")
		' From here Index is the sort combo's choice, which picks both the prefix column and the
		' ORDER BY. For example, Index 1 with BEGIN "Sm" adds AND (Subscriber.last_name LIKE
		' 'Sm%') ORDER BY Subscriber_status, Subscriber.last_name.
		Index = cmbsort.SelectedIndex
		Select Case Index
			Case 0
				If empty_string Then SqlStmt = SqlStmt & " AND (Ltrim(Subscriber.account_number) LIKE '" & begin_sql & DUMMY_Renamed.Value & "')"

				SqlStmt = SqlStmt & " ORDER BY Subscriber_status, Subscriber.receiver_group, Subscriber.account_number"
			Case 1
				If empty_string Then
					SqlStmt = SqlStmt & " AND (Subscriber.last_name LIKE '" & begin_sql & DUMMY_Renamed.Value & "')"
				End If
				SqlStmt = SqlStmt & " ORDER BY Subscriber_status, Subscriber.last_name"
			Case 2
				If empty_string Then SqlStmt = SqlStmt & " AND (Subscriber.first_name LIKE '" & begin_sql & DUMMY_Renamed.Value & "')"
				' When batch columns are loaded, the first-name column is replaced by the state
				' label, so this sort orders by that label rather than by the subscriber's first
				' name.
				If Set_WT_Flag = 3 Then
					If gODBC Then
						SqlStmt = SqlStmt & " ORDER BY Subscriber_status, case when Unattended_Batches.State = 0  then 'Pending' when Unattended_Batches.State = 1  then 'Editing' when Unattended_Batches.State = 2  then 'Processing' when Unattended_Batches.State = 3  then 'Finished' when Unattended_Batches.State = 4  then 'Failed' when Unattended_Batches.State = 5  then 'Priority' when Unattended_Batches.State = 6  then 'Finished with Info' when Unattended_Batches.State = 7  then 'Callback' when Unattended_Batches.State = 8  then 'Expired' when Unattended_Batches.State = 9  then 'Retry' end"
					Else

						SqlStmt = SqlStmt & " ORDER BY Subscriber_status, choose(Unattended_Batches.State+1, 'Pending', 'Editing', 'Processing', 'Finished', 'Failed', 'Priority', 'Finished with Info', 'Callback', 'Expired', 'Retry')"
					End If
					item = 2
				Else
					SqlStmt = SqlStmt & " ORDER BY Subscriber_status, Subscriber.first_name"
				End If
			Case 3
				If empty_string Then
					SqlStmt = SqlStmt & " AND (Subscriber.zip LIKE '" & begin_sql & DUMMY_Renamed.Value & "')"
				End If
				SqlStmt = SqlStmt & " ORDER BY Subscriber_status, Subscriber.zip"
			Case 4
				If empty_string Then
					SqlStmt = SqlStmt & " AND (Subscriber.business LIKE '" & begin_sql & DUMMY_Renamed.Value & "')"
				End If
				SqlStmt = SqlStmt & " ORDER BY Subscriber_status, Subscriber.business"
			Case 5
				If empty_string Then
					' panel_phone is unqualified, so it needs the panel join; that join is added
					' only when InsertBy is set.
					SqlStmt = SqlStmt & " AND (panel_phone LIKE '" & begin_sql & DUMMY_Renamed.Value & "')"
				End If


				SqlStmt = SqlStmt & " ORDER BY panel.panel_phone"
			Case 6
				If empty_string Then
					SqlStmt = SqlStmt & " AND (Subscriber.user_field1 LIKE '" & begin_sql & DUMMY_Renamed.Value & "')"
				End If
				SqlStmt = SqlStmt & " ORDER BY Subscriber_status, subscriber.user_field1"
			Case 7
				If empty_string Then
					SqlStmt = SqlStmt & " AND (Subscriber.user_field2 LIKE '" & begin_sql & DUMMY_Renamed.Value & "')"
				End If
				SqlStmt = SqlStmt & " ORDER BY Subscriber_status, subscriber.user_field2"
			Case 8
				If empty_string Then
					SqlStmt = SqlStmt & " AND (unattended_batches.Retry_Count LIKE '" & begin_sql & DUMMY_Renamed.Value & "')"
				End If
				SqlStmt = SqlStmt & " ORDER BY  unattended_batches.Retry_Count"
		End Select
		' The count query reuses everything from " FROM " onward and then drops the ORDER BY tail.
		' So it counts exactly the rows the main select returns, under the same filters.
		For row = 1 To Len(SqlStmt)
			If Mid(SqlStmt, row, 6) = " FROM " Then
				Exit For
			End If
		Next
		sqlcount = "select Count(*) as abc " & Mid(SqlStmt, row)
		For row = 1 To Len(SqlStmt)
			If Mid(sqlcount, row, 10) = " ORDER BY " Then
				Exit For
			End If
		Next
		sqlcount = Mid(sqlcount, 1, row)
		lngPageNoMI = 0
		lngModPagemi = 0
		Records_CountMI = 0
		' Navigation values 1 to 4 recount and recompute the page total first. Values 3 and 4 also
		' reject a page number that is zero or above that total, clearing the page box and
		' returning before any rows are loaded.
		If intGoNextLastMI = 4 Or intGoNextLastMI = 3 Or intGoNextLastMI = 2 Or intGoNextLastMI = 1 Then
			If gODBC = 0 Or gODBC = 1 Then
				Records_CountMI = mDBS_customer.GetCountOfMDLJobsQry(sqlcount)
				If intGoNextLastMI = 1 Or intGoNextLastMI = 2 Then
					'Do nothing, this is here for program clarity
				ElseIf intGoNextLastMI = 3 Then
					If Records_CountMI = 0 Then
						MsgBox(I18N(256, "There are no records in this Criteria."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
						Exit Sub
					End If
					If Records_CountMI > 0 Then
						' Pages hold 500 rows and a partial page adds one. For example, 1234 rows
						' give 1234 Mod 500 = 234, so lngModMI becomes 1, plus Fix(1234/500) = 2,
						' making 3 pages.
						lngModMI = Records_CountMI Mod 500
						If lngModMI > 0 Then
							lngModMI = 1
						End If
						lngPageNoMI = Fix(Records_CountMI / 500)
						lngTotalPagesMI = lngPageNoMI + lngModMI
					End If

					If Val(txtPageNumberMDll.Text) > lngTotalPagesMI Or Val(txtPageNumberMDll.Text) <= 0 Then
						MsgBox(I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
						cmdGoMDll.Enabled = True
						cmdPreviousMDll.Enabled = False
						cmdNextMDll.Enabled = False
						cmdFirstMDll.Enabled = False
						cmdLastMDll.Enabled = False
						txtPageNumberMDll.Text = ""
						txtPageNumberMDll.Focus()
						System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
						Exit Sub
					End If

				ElseIf intGoNextLastMI = 4 Then
					If Records_CountMI = 0 Then
						MsgBox(I18N(257, "There are no records in this Criteria"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
						Exit Sub
					End If

					If Records_CountMI > 0 Then
						lngModMI = Records_CountMI Mod 500
						If lngModMI > 0 Then
							lngModMI = 1
						End If
						lngPageNoMI = Fix(Records_CountMI / 500)
						lngTotalPagesMI = lngPageNoMI + lngModMI
					End If
					If Val(txtPageNumberMDll.Text) > lngTotalPagesMI Or Val(txtPageNumberMDll.Text) <= 0 Then
						MsgBox(I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
						cmdPreviousMDll.Enabled = False
						cmdNextMDll.Enabled = False
						cmdFirstMDll.Enabled = False
						cmdNextMDll.Enabled = False
						txtPageNumberMDll.Text = ""
						txtPageNumberMDll.Focus()
						System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
						Exit Sub
					End If
				End If
				TestMI1()
				lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & I18N(113, " of ") & lngTotalPagesMI
			End If
		End If
		If gODBC = 0 Or gODBC = 1 Then
			' A fresh search with no navigation value counts here. Zero rows clear the grid and
			' return early. Otherwise page 1 is shown when lngStartNumMI is 0, and the buttons are
			' set: with 500 rows or fewer all paging controls are disabled; with more, only Next,
			' Last and Go are enabled.
			If intGoNextLastMI <> 4 And intGoNextLastMI <> 3 And intGoNextLastMI <> 2 And intGoNextLastMI <> 1 Then
				Records_CountMI = mDBS_customer.GetCountOfMDLJobsQry(sqlcount)
				If Records_CountMI = 0 Then
					lblTotalPagesMDll.Text = ""
					cmdNextMDll.Enabled = False
					cmdLastMDll.Enabled = False
					cmdFirstMDll.Enabled = False
					cmdPreviousMDll.Enabled = False
					MsgBox(I18N(258, "There are no Records in this Criteria."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
					gSubscriberPanelcount1 = 0
					tg_moreinfo.Refresh()

					tg_moreinfo.DataSource = Nothing
					_cmdsrch_3.Enabled = True
					Exit Sub
				End If
				If Records_CountMI > 0 Then
					lngModMI = Records_CountMI Mod 500
					If lngModMI > 0 Then
						lngModMI = 1
					End If
					lngPageNoMI = Fix(Records_CountMI / 500)
					If lngStartNumMI = 0 Then
						txtPageNumberMDll.Text = 1
					End If
					lngTotalPagesMI = lngPageNoMI + lngModMI
					lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & I18N(113, " of ") & lngTotalPagesMI
					If intGoNextLastSt <> 4 And intGoNextLastSt <> 3 And intGoNextLastSt <> 2 And intGoNextLastSt <> 1 Then
						If Records_CountMI <= 500 Then
							cmdNextMDll.Enabled = False
							cmdLastMDll.Enabled = False
							cmdFirstMDll.Enabled = False
							cmdPreviousMDll.Enabled = False
							cmdGoMDll.Enabled = False
							txtPageNumberMDll.Enabled = False
						ElseIf Records_CountMI > 500 Then
							cmdFirstMDll.Enabled = False
							cmdPreviousMDll.Enabled = False
							cmdNextMDll.Enabled = True
							cmdLastMDll.Enabled = True
							cmdGoMDll.Enabled = True
							txtPageNumberMDll.Enabled = True
						End If
					End If
				End If

			End If
			If Not gCustomer1DataControl Then
				objResultset = mDBS_customer.GetMDLJobNamesQry(SqlStmt)
				' The ADO page size matches the 500-row pages used by the count logic; m_lPage
				' keeps the recordset's page count.
				objResultset.PageSize = 500

				m_lPage = objResultset.PageCount

				' Each Field object is bound once; its Value always reads the recordset's current
				' row, so the loop only has to call MoveNext.
				field_account_number = objResultset.Fields("account_number")
				field_last_name = objResultset.Fields("last_name")
				field_first_name = objResultset.Fields("first_name")
				field_zip = objResultset.Fields("zip")
				field_Business = objResultset.Fields("Business")

				field_user_field1 = objResultset.Fields("user_field1")
				field_user_field2 = objResultset.Fields("user_field2")

				field_account_ID = objResultset.Fields("Account_ID")

				field_panel_ID = objResultset.Fields("Panel_ID")

				'panel and console version administration
				If InsertBy Then
					'retrieving these fields here as the records may not be present in PC JOB MDl
					field_panel_type_rev_ID = objResultset.Fields("panel_type_rev_id")
					field_last_upload_datetime1 = objResultset.Fields("Last_Upload")
					field_last_download_datetime = objResultset.Fields("Last_Download")
					field_panel_phone = objResultset.Fields("panel_phone")
					'V4616+
				Else

					' Without the panel join, panel data for the binding is looked up once, using
					' the Panel_ID of the first result row. Only panel_type_rev_id is bound from
					' it, and in the loop it serves just as a non-null gate before the per-row
					' panel lookup.
					PTR_str = "Select panel_type_rev_id,Last_Upload,Last_Download,panel_phone from panel where panel.Panel_ID = " & objResultset.Fields("Panel_ID").Value
					rs = mDBS_customer.GetMDLJobNamesQry(PTR_str)
					If rs.RecordCount > 0 Then
						field_panel_type_rev_ID = rs.Fields("panel_type_rev_id")
					Else
						field_panel_type_rev_ID = Nothing
						field_last_upload_datetime1 = Nothing
						field_last_download_datetime = Nothing
						field_panel_phone = Nothing
					End If
					'V4616-
				End If
				'V4654+
				field_receiver_group = objResultset.Fields("receiver_group")
				' The null checks read the current row, which at this point is the first one, and
				' only warn through pseudoMsgBox; loading continues either way.
				If objResultset.RecordCount <> 0 Then

					If IsDBNull(field_account_number.Value) And IsDBNull(field_receiver_group.Value) Then
						temp_str = I18N(259, "Invalid account MUST BE CORRECTED - Receiver and Account both null")
						pseudoMsgBox(temp_str, MsgBoxStyle.Information, "", 1)

					ElseIf IsDBNull(field_account_number.Value) Then
						temp_str = I18N(260, "Invalid account MUST BE CORRECTED - Account number is null for Acct# ") & field_receiver_group.Value & " - 'null account number'"
						pseudoMsgBox(temp_str, MsgBoxStyle.Information, "", 1)

					ElseIf IsDBNull(field_receiver_group.Value) Then
						temp_str = I18N(261, "Invalid account MUST BE CORRECTED - Receiver number is null for Acct# 'null receiver number' - ") & field_account_number.Value
						pseudoMsgBox(temp_str, MsgBoxStyle.Information, "", 1)
					End If
				End If


				If Set_WT_Flag = 2 Then
					field_TIMESTAMP_cr = objResultset.Fields("Date_Time")
				End If
				If InsertBy1 Then
					field_Unattended_Batch_ID = objResultset.Fields("Unattended_Batch_Id")
					field_Retry_count = objResultset.Fields("Retry_count")
					field_last_attempt_datetime1 = objResultset.Fields("last_Attempt_DateTime")
					field_state = objResultset.Fields("State")
					' With batch columns, field_first_name is rebound to the state2 label, so the
					' grid's first-name column shows batch status text.
					field_first_name = objResultset.Fields("state2")
					'Get Username form users table
					field_users_name = objResultset.Fields("users_name")
					'Following field added so that can be used when more info is stored in more info window
					field_comm_phone = objResultset.Fields("CommPhone")
					field_pc_initiated = objResultset.Fields("PCInitiate")
				End If



				gSubscriberPanelcount1 = 0

				' The count was just reset to zero, so this branch always runs: the buffer is
				' recreated with slots 0 to 500 and any earlier page's entries are discarded.
				If gSubscriberPanelcount1 = 0 Then
					ReDim gSubscriberPanel1(500)
				ElseIf UBound(gSubscriberPanel1) < 500 Then 'make it 500  e.g. 0-- 499
					ReDim Preserve gSubscriberPanel1(500)
				End If


				intCounterMI = 0

				' The per-row time window and panel id arrays are sized the same as the buffer and
				' indexed by gSubscriberPanelcount1.
				ReDim Preserve starttime_str(500)
				ReDim Preserve endtime_str(500)
				ReDim Preserve ptrid(500)
				While Not objResultset.EOF
					found_flag = 0

					' intCounterMI counts every row read, but only rows inside the page window are
					' stored. For example, a start of 500 and an end of 1000 store the 501st
					' through 1000th rows at buffer slots 0 to 499.
					If (intCounterMI >= lngStartNumMI) And (intCounterMI < lngEndNumMI) Then
						'Checking for pagination >=/<

						'Begin: V4354b1+
						'NOW LOADING RECORDS
						'Account#
						'setting all fields that are selected in the query
						gSubscriberPanel1(gSubscriberPanelcount1).account_number = "" & field_account_number.Value

						'Last name
						gSubscriberPanel1(gSubscriberPanelcount1).last_name = "" & field_last_name.Value
						'First name
						gSubscriberPanel1(gSubscriberPanelcount1).first_name = "" & field_first_name.Value

						If InsertBy1 Then
							' The label is set in code from the numeric state, overriding whatever
							' the query produced for first_name; states outside the listed cases
							' keep the query's text.
							Select Case field_state.Value
								Case 0
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "Pending"
								Case 1
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "ReScheduling"
								Case 2
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "Processing"
								Case 3
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "Finished"
								Case 4
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "Failed"
								Case 5
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "Priority"
								Case 6
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "Finished with Info"
								Case 7
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "Callback"
								Case 8
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "Expired"
								Case 9
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "Retry"
								Case 11
									gSubscriberPanel1(gSubscriberPanelcount1).first_name = "To be Scheduled"
							End Select
						End If
						'Zip code
						gSubscriberPanel1(gSubscriberPanelcount1).zip = "" & field_zip.Value
						'Business name
						gSubscriberPanel1(gSubscriberPanelcount1).Business = "" & field_Business.Value
						'Userfield1- the description
						gSubscriberPanel1(gSubscriberPanelcount1).user_field1 = "" & field_user_field1.Value
						'Userfield2- the address
						gSubscriberPanel1(gSubscriberPanelcount1).user_field2 = "" & field_user_field2.Value
						'To be used in Panel Identification
						gSubscriberPanel1(gSubscriberPanelcount1).Account_ID = field_account_ID.Value
						' A null Panel_ID is stored as 0, so the per-row panel lookup below still
						' gets a numeric id.
						If IsDBNull(field_panel_ID.Value) Then
							gSubscriberPanel1(gSubscriberPanelcount1).Panel_ID = 0
						Else
							gSubscriberPanel1(gSubscriberPanelcount1).Panel_ID = field_panel_ID.Value
						End If

						If InsertBy Then
							If Not IsDBNull(field_panel_type_rev_ID.Value) Then
								gSubscriberPanel1(gSubscriberPanelcount1).panel_type_rev_id = field_panel_type_rev_ID.Value
							End If
							gSubscriberPanel1(gSubscriberPanelcount1).panel_phone = "" & field_panel_phone.Value


						ElseIf ((empty_panel_id Or (gSubscriberPanelcount1 < 500))) Then
							PTR_str = "select * from Panel where panel.Panel_ID = " & gSubscriberPanel1(gSubscriberPanelcount1).Panel_ID
							rs1 = mDBS_customer.GetMDLJobNamesQry(PTR_str)
							If rs1.RecordCount > 0 Then
								found_flag = True
								' Last upload, last download and phone are copied only when the
								' once-bound revision field is non-null; each column is still
								' copied only when its own value is non-null.
								If Not field_panel_type_rev_ID Is Nothing AndAlso Not IsDBNull(field_panel_type_rev_ID.Value) Then
									gSubscriberPanel1(gSubscriberPanelcount1).panel_type_rev_id = rs1.Fields("panel_type_rev_id").Value
									If Not IsDBNull(rs1.Fields("Last_Upload").Value) Then
										gSubscriberPanel1(gSubscriberPanelcount1).Last_Upload = rs1.Fields("Last_Upload").Value
									End If
									If Not IsDBNull(rs1.Fields("Last_Download").Value) Then
										gSubscriberPanel1(gSubscriberPanelcount1).Last_Download = rs1.Fields("Last_Download").Value
									End If
									If Not IsDBNull(rs1.Fields("panel_phone").Value) Then
										gSubscriberPanel1(gSubscriberPanelcount1).panel_phone = rs1.Fields("panel_phone").Value
									End If

								End If
							End If
							' State 1 is ADO's open state; the lookup recordset is closed on every
							' row that queried it.
							If rs1.State = 1 Then
								rs1.Close()
							End If
						Else
							gSubscriberPanel1(gSubscriberPanelcount1).panel_type_rev_id = -2
						End If

						gSubscriberPanel1(gSubscriberPanelcount1).receiver_group = Trim("" & field_receiver_group.Value)

						' In the Date_Time mode a one-second window is built around the row's
						' stored OLE date. For example, 10:00:00 gives a start of 09:59:59 and an
						' end of 10:00:01, kept with the row's Panel_ID in matching arrays.
						If Set_WT_Flag = 2 Then

							If Not IsDBNull(field_TIMESTAMP_cr.Value) Then
								gSubscriberPanel1(gSubscriberPanelcount1).date_time = field_TIMESTAMP_cr.Value
							End If

							'For Dialog Query Only
							'v4871+
							vfpdate = DateAdd(DateInterval.Second, -1, DateTime.FromOADate(gSubscriberPanel1(gSubscriberPanelcount1).date_time))
							vfpdate1 = DateAdd(DateInterval.Second, 1, DateTime.FromOADate(gSubscriberPanel1(gSubscriberPanelcount1).date_time))
							starttime_str(gSubscriberPanelcount1) = CStr(vfpdate)
							endtime_str(gSubscriberPanelcount1) = CStr(vfpdate1)
							ptrid(gSubscriberPanelcount1) = gSubscriberPanel1(gSubscriberPanelcount1).Panel_ID
							'v4871-
						End If

						If InsertBy1 Then
							' Nulls in Retry_count and last_Attempt_DateTime become 0 and
							' Date.MinValue; other null batch columns leave the slot's default
							' value.
							If Not IsDBNull(field_Unattended_Batch_ID.Value) Then
								gSubscriberPanel1(gSubscriberPanelcount1).Unattended_Batch_Id = field_Unattended_Batch_ID.Value
							End If
							If Not IsDBNull(field_Retry_count.Value) Then
								gSubscriberPanel1(gSubscriberPanelcount1).Retry_count = field_Retry_count.Value
							Else
								gSubscriberPanel1(gSubscriberPanelcount1).Retry_count = 0
							End If
							If Not IsDBNull(field_last_attempt_datetime1.Value) Then
								gSubscriberPanel1(gSubscriberPanelcount1).Last_Attempt_DateTime1 = field_last_attempt_datetime1.Value
							Else
								gSubscriberPanel1(gSubscriberPanelcount1).Last_Attempt_DateTime1 = Date.MinValue
							End If
							If Not IsDBNull(field_state.Value) Then
								gSubscriberPanel1(gSubscriberPanelcount1).state = field_state.Value
							End If

							If Not IsDBNull(field_users_name.Value) Then
								gSubscriberPanel1(gSubscriberPanelcount1).users_name = field_users_name.Value
							End If
							If Not IsDBNull(field_comm_phone.Value) Then
								gSubscriberPanel1(gSubscriberPanelcount1).Comm_Phone = field_comm_phone.Value
							End If
							If Not IsDBNull(field_pc_initiated.Value) Then
								gSubscriberPanel1(gSubscriberPanelcount1).PC_Initiated = field_pc_initiated.Value
							End If
						End If


						' The stored-row count only advances for rows inside the page window, and
						' it is what CreateMoreInfoDataTable and the cleanup later test.
						gSubscriberPanelcount1 = gSubscriberPanelcount1 + 1
					End If

					intCounterMI = intCounterMI + 1

					objResultset.MoveNext()


				End While
				' The Field references are dropped before the recordset is closed.
				field_account_number = Nothing

				field_last_name = Nothing
				field_first_name = Nothing
				field_zip = Nothing
				field_Business = Nothing

				field_user_field1 = Nothing
				field_user_field2 = Nothing

				field_account_ID = Nothing
				field_panel_ID = Nothing
				field_panel_type_rev_ID = Nothing
				field_receiver_group = Nothing
				'V4654-
				field_last_upload_datetime1 = Nothing
				field_last_download_datetime = Nothing
				field_panel_phone = Nothing

				field_Unattended_Batch_ID = Nothing
				field_Retry_count = Nothing
				field_last_attempt_datetime1 = Nothing
				field_state = Nothing
				field_first_name = Nothing
				field_users_name = Nothing

				objResultset.Close()
				objResultset = Nothing
			End If
		End If
		' The grid is rebound only when rows were stored; with zero rows the previous DataSource
		' stays in place.
		CreateMoreInfoDataTable(gSubscriberPanel1, gSubscriberPanelcount1)
		If gSubscriberPanelcount1 <> 0 Then
			tg_moreinfo.DataSource = mDatatable_MoreInfo
			tg_moreinfo.Refresh()
		End If
		If tg_moreinfo.Rows.Count <> 0 Then
			' The position label is 1-based, so the first row reads "Record 1 of N".
			lblRecordPosMDll.Text = "Record " & tg_moreinfo.CurrentRow.Index + 1 & " of " & tg_moreinfo.Rows.Count
		Else
			lblRecordPosMDll.Text = ""
		End If

		'moved from above to here ..just to update the Page Count after the whole action plays in gSUbsciberPanel gets over. Since Page Count value is updated after the count of total records in gSubsriber structure which cannot be done prior to this point in the code
		If intGoNextLastMI = 4 Or intGoNextLastMI = 3 Or intGoNextLastMI = 2 Or intGoNextLastMI = 1 Then
			TestMI1Last()
		End If

		If gODBC Then
			lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & " of " & lngTotalPagesMI
		Else
			lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & " of " & lngTotalPagesMI
		End If

		' The fresh-search button state is applied again after the load, with the same 500-row
		' threshold as above.
		If intGoNextLastMI <> 4 And intGoNextLastMI <> 3 And intGoNextLastMI <> 2 And intGoNextLastMI <> 1 Then

			If Records_CountMI <= 500 Then
				cmdNextMDll.Enabled = False
				cmdLastMDll.Enabled = False
				cmdFirstMDll.Enabled = False
				cmdPreviousMDll.Enabled = False
			ElseIf Records_CountMI > 500 Then
				cmdFirstMDll.Enabled = False
				cmdPreviousMDll.Enabled = False
				cmdNextMDll.Enabled = True
				cmdLastMDll.Enabled = True
			End If

		End If

		_cmdsrch_3.Enabled = True
		_cmdsrch_2.Enabled = True

		If Not mDBS_customer Is Nothing Then
			mDBS_customer = Nothing
		End If

' Normal completion falls through to this label and the error handler resumes here. Open
' recordsets are closed and the DBSubscriber is released, so each path leaves no open recordset
' behind.
LbledGOTO:
		If Not mDBS_customer Is Nothing Then
			mDBS_customer = Nothing
		End If
		If Not objResultset Is Nothing Then
			If objResultset.State = 1 Then objResultset.Close()
			objResultset = Nothing
		End If
		If Not rs Is Nothing Then
			If rs.State = 1 Then rs.Close()
			rs = Nothing
		End If
		If rec_result Then
		End If
		If x Then
			x = 0
		End If

		I = 0

		If gCustomer1DataControl Then
		Else
			' When not called during form load, the customer controls are enabled or disabled
			' according to whether any rows were stored, and the search button is enabled again.
			If form_loading = 0 Then
				enable_customer_controls(gSubscriberPanelcount1 = 0, False)
				_cmdsrch_3.Enabled = True
			End If

			If gSubscriberPanelcount1 Then
				I = -1
			End If
		End If

		If I And tg_moreinfo.Enabled And tg_moreinfo.Visible Then
		End If

		Exit Sub

L1:
		Select Case Err.Number

			' Error 2004 on the Jet path adds a hint about running the database repair tool; every
			' other error shows its number and text.
			Case 2004
				If gODBC = 0 Then
					MsgBox(Err.Number & Chr(13) & ErrorToString() & Chr(13) & "Your database file  is probably corrupt" & Chr(13) & "You need to run DBREPAIR.EXE", MsgBoxStyle.Information, "do_sql1")
				Else
					MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "do_sql1")
				End If
			Case Else
				MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Information, "do_sql1")
		End Select

		' Resuming at LbledGOTO clears the error and runs the cleanup, so the plain Resume after
		' it is never reached.
		Resume LbledGOTO
		Resume

	End Sub

End Class
