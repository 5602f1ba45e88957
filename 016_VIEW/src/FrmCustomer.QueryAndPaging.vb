' Holds part of the customer form: SQL filter and sort fragments for a subscriber search, a
' job-state lookup, a date-range capture, and the paging of a subscriber recordset into a shared
' array. SetUpGrid reads m_rsAllSubscribers and fills gSubscriberPanel, gSubscriberPanelCount and
' intRow a page at a time, keyed by g_nPageNo and g_nMaxPageNo, and sets the page buttons and
' labels to match. CalculateDateTime must run before StartDate and EndDate return useful values.
' Database-facing routines log entry and exit and, on error, log it and fall through to a default
' result.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Imports System.Windows.Forms
Partial Public Class FrmCustomer
	Inherits System.Windows.Forms.Form

	Private Function Where_Clause(ByRef rcvr As String, ByRef order_by_index As Short, ByRef BEGIN As String) As String
		On Error GoTo ErrHandler

		Dim Temp_where As String
		Dim mValid As Short
		Dim SafeRcvr As String
		Dim SafeBegin As String
		Dim Wildcard As New VB6.FixedLengthString(1)
		LogTraceInfo(0, "View.exe -> frmCustomer.frm-> Where_Clause", "Function ENTRY")

		If gODBC Then
			' Both branches use "%", so the LIKE is a prefix match whichever driver is in use.
			Wildcard.Value = "%"
		Else
			Wildcard.Value = "%"
		End If

		SafeRcvr = Replace(rcvr, "'", "''")
		SafeBegin = Replace(BEGIN, "'", "''")

		If Len(rcvr) > 0 Then
			Temp_where = " " & "(Subscriber.receiver_group = '" & SafeRcvr & "') "
		End If

		' True is -1 in VB, so negating the test gives 1 when BEGIN has text and 0 when it is
		' empty; only a nonempty BEGIN adds a column condition.
		mValid = -(Len(BEGIN) > 0)

		Select Case order_by_index
			Case 0 : 'by account number
				If mValid Then
					' Each case joins with AND only when the receiver-group condition was already
					' written; otherwise the column condition stands alone.
					If Len(Temp_where) Then
						Temp_where = Temp_where & " AND "
						' Ltrim on the stored account number lets a prefix match values saved with
						' leading spaces.
						Temp_where = Temp_where & " " & "(Ltrim(account_number) LIKE '" & SafeBegin & Wildcard.Value & "')"
					Else
						Temp_where = " (Ltrim(account_number) LIKE '" & SafeBegin & Wildcard.Value & "')"
					End If
				End If
			Case 1 : 'by last name
				If mValid Then
					If Len(Temp_where) Then
						Temp_where = Temp_where & " AND "
						Temp_where = Temp_where & " (Subscriber.last_name LIKE '" & SafeBegin & Wildcard.Value & "')"
					Else
						Temp_where = " (Subscriber.last_name LIKE '" & SafeBegin & Wildcard.Value & "')"
					End If
				End If
			Case 2 : 'by first name
				If mValid Then
					If Len(Temp_where) Then
						Temp_where = Temp_where & " AND "
						Temp_where = Temp_where & " (Subscriber.first_name LIKE '" & SafeBegin & Wildcard.Value & "')"
					Else
						Temp_where = " (Subscriber.first_name LIKE '" & SafeBegin & Wildcard.Value & "')"
					End If
				End If
			Case 3 : 'by zip
				If mValid Then
					If Len(Temp_where) Then
						Temp_where = Temp_where & " AND " & " (Subscriber.zip LIKE '" & SafeBegin & Wildcard.Value & "')"
					Else
						Temp_where = " (Subscriber.zip LIKE '" & SafeBegin & Wildcard.Value & "')"
					End If
				End If
			Case 4 : 'by business
				If mValid Then
					If Len(Temp_where) Then
						Temp_where = Temp_where & " AND " & " (Subscriber.business LIKE '" & SafeBegin & Wildcard.Value & "')"
					Else
						Temp_where = " (Subscriber.business LIKE '" & SafeBegin & Wildcard.Value & "')"
					End If
				End If
			Case 5 : 'by Panel_Phone
				If mValid Then
					If Len(Temp_where) Then
						Temp_where = Temp_where & " AND " & " (panel_phone LIKE '" & SafeBegin & Wildcard.Value & "')"
					Else
						Temp_where = " (panel_phone LIKE '" & SafeBegin & Wildcard.Value & "')"
					End If
				End If
			Case 6 : 'by user_field1
				If mValid Then
					If Len(Temp_where) Then
						Temp_where = Temp_where & " AND " & " (Subscriber.user_field1 LIKE '" & SafeBegin & Wildcard.Value & "')"
					Else
						Temp_where = " (Subscriber.user_field1 LIKE '" & SafeBegin & Wildcard.Value & "')"
					End If
				End If
			Case 7 : 'by user_field2
				If mValid Then
					If Len(Temp_where) Then
						Temp_where = Temp_where & " AND " & " (Subscriber.user_field2 LIKE '" & SafeBegin & Wildcard.Value & "')"
					Else
						Temp_where = " (Subscriber.user_field2 LIKE '" & SafeBegin & Wildcard.Value & "')"
					End If
				End If
		End Select

		Where_Clause = Temp_where
		LogTraceInfo(0, "View.exe -> frmCustomer.frm-> Where_Clause", "Where_Clause = " & Temp_where)

ExitHere:
		LogTraceInfo(0, "View.exe -> frmCustomer.frm-> Where_Clause", "Function EXIT")
		Exit Function

ErrHandler:
		LogTraceError(0, "View.exe -> frmCustomer.frm-> Where_Clause", Err.Description, Err.Number)
		Resume ExitHere
	End Function

	''' <summary>
	''' The ORDER BY of the log view for the sort column order_by_index 0 to 7, in the same
	''' wording as the job view's, so that the sort combo follows it. BEGIN and the flag leave the
	''' order as it is.
	''' </summary>
	Private Function Order_Clause(ByRef order_by_index As Short, ByRef BEGIN As String, ByVal bStatusFirst As Short) As String
		' Index 0 and any value outside 1 to 7 fall to Case Else. Index 5 is the only order that
		' does not put Subscriber_status first.
		Select Case order_by_index
			Case 1 : Order_Clause = " ORDER BY Subscriber_status, Subscriber.last_name"
			Case 2 : Order_Clause = " ORDER BY Subscriber_status, Subscriber.first_name"
			Case 3 : Order_Clause = " ORDER BY Subscriber_status, Subscriber.zip"
			Case 4 : Order_Clause = " ORDER BY Subscriber_status, Subscriber.business"
			Case 5 : Order_Clause = " ORDER BY panel.panel_phone"
			Case 6 : Order_Clause = " ORDER BY Subscriber_status, subscriber.user_field1"
			Case 7 : Order_Clause = " ORDER BY Subscriber_status, subscriber.user_field2"
			Case Else : Order_Clause = " ORDER BY Subscriber_status, Subscriber.receiver_group, Subscriber.account_number"
		End Select
	End Function

	''' <summary>
	''' Labels the information button and shows the grid position as the current row index plus
	''' LBoundary, out of UBoundary. The page label is reset only when the grid is empty; otherwise
	''' it keeps what SetUpGrid last wrote.
	''' </summary>
	Public Sub UnattendedView()

		CmdCopy.Text = I18N(171, "Information")
		CmdCopy.Tag = "|" & I18N(172, "Select to view Commands/Activity Log") & "|"

		If tg_customer.Rows.Count > 0 Then
			txtRecordPos.text = I18N(260, "Record ") & tg_customer.CurrentRow.Index + LBoundary & I18N(261, " of ") & UBoundary
		Else
			txtRecordPos.text = I18N(258, "Record 0 of 0")
			lblRecords.text = I18N(259, "Page 0 Of 0")
		End If

	End Sub

	''' <summary>
	''' Maps the view options to a code: option 0 gives 1; option 2 gives 2 when the selected
	''' batch-status item data is 16, and 3 for any other status; anything else leaves 0.
	''' </summary>
	Public Sub SaveLayoutName()
		Dim bView As Short
		Dim nStatus As Short
		If _optView_0.Checked Then
			bView = 1
		ElseIf _optView_2.Checked Then
			nStatus = VB6.GetItemData(cmbBatchStatus, cmbBatchStatus.SelectedIndex)
			If nStatus = 16 Then
				bView = 2
			Else
				bView = 3
			End If
		End If
	End Sub

	''' <summary>
	''' Returns -1 and sets nState when a row exists for the batch ID. It returns 0 and leaves
	''' nState unchanged when no row is found or an error occurs.
	''' </summary>
	Private Function GetJobState(ByRef lUnattendedBatchID As Integer, ByRef nState As Short) As Short
		On Error GoTo ErrHandler

		Dim rsJob As ADODB.Recordset
		Dim strSQL As String
		LogTraceInfo(0, "View.exe -> frmCustomer.frm-> GetJobState", "FUNCTION ENTRY")

		GetJobState = 0
		strSQL = "SELECT State"
		strSQL = strSQL & " FROM Unattended_Batches "
		' The ID is an Integer, so it is spliced unquoted and cannot carry quote characters.
		strSQL = strSQL & " where Unattended_Batch_ID = " & lUnattendedBatchID
		rsJob = GetDownloadRecords(strSQL)
		If rsJob.EOF Then
			rsJob.Close()
			rsJob = Nothing
		Else
			nState = rsJob.Fields("state").Value
			rsJob.Close()
			rsJob = Nothing
			GetJobState = -1
		End If

ExitHere:
		LogTraceInfo(0, "View.exe -> frmCustomer.frm-> GetJobState", "FUNCTION EXIT")
		Exit Function

ErrHandler:
		LogTraceError(0, "View.exe -> frmCustomer.frm-> GetJobState", Err.Description, Err.Number)
		Resume ExitHere
	End Function

	Private Function CalculateDateTime(ByRef nErrorMsg As Short) As Short
		On Error GoTo ErrHandler

		Dim nResult As Short
		Dim strDate As String
		LogTraceInfo(0, "View.exe -> frmCustomer.frm-> CalculateDateTime", "FUNCTION ENTRY")

		CalculateDateTime = 0

		If _CSDate_0.Value.Month = 0 Or _CSDate_0.Value.Day = 0 Then
			_CSDate_0.Value = Now
		End If
		' Rebuilding the value from year, month and day and converting back with CDate drops the
		' time of day, so both bounds sit at midnight.
		strDate = _CSDate_0.Value.Year & "/" & _CSDate_0.Value.Month & "/" & _CSDate_0.Value.Day
		m_dateEndDateTime = CDate(strDate)
		LogTraceInfo(0, "View.exe -> frmCustomer.frm-> CalculateDateTime", "m_dateEndDateTime = " & strDate)

		If _CSDate_1.Value.Month = 0 Or _CSDate_1.Value.Day = 0 Then
			_CSDate_1.Value = Now
		End If
		strDate = _CSDate_1.Value.Year & "/" & _CSDate_1.Value.Month & "/" & _CSDate_1.Value.Day
		m_dateStartDateTime = CDate(strDate)
		LogTraceInfo(0, "View.exe -> frmCustomer.frm-> CalculateDateTime", "m_dateStartDateTime = " & strDate)

		nResult = -1
		CalculateDateTime = nResult

ExitHere:
		LogTraceInfo(0, "View.exe -> frmCustomer.frm-> CalculateDateTime", "FUNCTION EXIT")
		Exit Function

ErrHandler:
		LogTraceError(0, "View.exe -> frmCustomer.frm-> CalculateDateTime", Err.Description, Err.Number)
		Resume ExitHere
	End Function

	''' <summary>
	''' Returns whatever CalculateDateTime last stored, typed as Object.
	''' </summary>
	Public ReadOnly Property StartDate() As Object
		Get
			StartDate = m_dateStartDateTime
		End Get
	End Property

	Public ReadOnly Property EndDate() As Object
		Get
			EndDate = m_dateEndDateTime
		End Get
	End Property

	''' <summary>
	''' Only disables the page controls for a result of one page or none; it enables nothing, and
	''' re-enabling is left to SetUpGrid. Errors are swallowed without logging.
	''' </summary>
	Private Sub SetBrowsePage()
		On Error GoTo ErrHandler

		If g_nMaxPageNo <= 1 Then
			_cmdPrevPage_0.Enabled = False
			_cmdPrevPage_1.Enabled = False
			_cmdPrevPage_2.Enabled = False
			_cmdPrevPage_3.Enabled = False
			_cmdPrevPage_4.Enabled = False
			txtPageNumber.Enabled = False
		End If

ExitHere:
		Exit Sub

ErrHandler:
		Resume ExitHere
	End Sub

	Private Function SetUpGrid() As Object
		On Error GoTo ErrHandler

		Dim strPanelID As String
		Dim dtFrom As Object
		Dim dtTo As Object
		Dim nIndex As Short
		Dim nRecordCount As Short
		Dim rsLog As ADODB.Recordset

		SetUpGrid = False

		' With no recordset, paging resets to page 1 of 1, the row count is cleared and the paging
		' panel is hidden. gSubscriberPanel itself is left as it was.
		If Not m_rsAllSubscribers Is Nothing Then
			If m_rsAllSubscribers.RecordCount > 0 Then
				m_rsAllSubscribers.PageSize = PAGE_SIZE
				If g_nPageNo < 1 Then
					g_nPageNo = 1
				End If
			Else
				m_rsAllSubscribers.PageSize = PAGE_SIZE
				g_nMaxPageNo = 1
				g_nPageNo = 1
			End If
		Else
			g_nMaxPageNo = 1
			g_nPageNo = 1
			gSubscriberPanelCount = 0
			intRow = 0
			Panel3.Visible = False
			Return True
		End If

		nRecordCount = m_rsAllSubscribers.RecordCount
		g_nMaxPageNo = m_rsAllSubscribers.PageCount

		If m_rsAllSubscribers.RecordCount > 0 Then
			m_rsAllSubscribers.MoveFirst()
			' Page n starts (n - 1) * PAGE_SIZE rows after the first; page 3, for example, skips 2
			' * PAGE_SIZE rows.
			m_rsAllSubscribers.Move((g_nPageNo - 1) * PAGE_SIZE)
			' ReDim without Preserve clears the array, so fields skipped below for DBNull keep
			' their default values rather than values from the previous page.
			ReDim gSubscriberPanel(PAGE_SIZE - 1)
		End If

		gSubscriberPanelCount = 0
		' Copies up to PAGE_SIZE rows and leaves early at EOF, so a short last page yields fewer
		' entries. An empty recordset is already at EOF and copies none.
		For nIndex = 0 To PAGE_SIZE - 1
			If Not m_rsAllSubscribers.EOF Then
				' Account_id, account_number and, below, Retry_Count are copied without a DBNull
				' check, unlike the other columns.
				gSubscriberPanel(nIndex).Account_ID = m_rsAllSubscribers.Fields("Account_id").Value
				gSubscriberPanel(nIndex).account_number = m_rsAllSubscribers.Fields("account_number").Value
				If Not IsDBNull(m_rsAllSubscribers.Fields("last_name").Value) Then
					gSubscriberPanel(nIndex).last_name = m_rsAllSubscribers.Fields("last_name").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("first_name").Value) Then
					gSubscriberPanel(nIndex).First_name = m_rsAllSubscribers.Fields("first_name").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("zip").Value) Then
					gSubscriberPanel(nIndex).Zip = m_rsAllSubscribers.Fields("zip").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("Business").Value) Then
					gSubscriberPanel(nIndex).Business = m_rsAllSubscribers.Fields("Business").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("User_field1").Value) Then
					gSubscriberPanel(nIndex).user_field1 = m_rsAllSubscribers.Fields("User_field1").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("User_field2").Value) Then
					gSubscriberPanel(nIndex).user_field2 = m_rsAllSubscribers.Fields("User_field2").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("panel_ID").Value) Then
					gSubscriberPanel(nIndex).panel_id = m_rsAllSubscribers.Fields("panel_ID").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("Panel_Type_Rev_ID").Value) Then
					gSubscriberPanel(nIndex).panel_type_rev_id = m_rsAllSubscribers.Fields("Panel_Type_Rev_ID").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("Receiver_Group").Value) Then
					gSubscriberPanel(nIndex).Receiver_Group = m_rsAllSubscribers.Fields("Receiver_Group").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("Last_Upload").Value) Then
					gSubscriberPanel(nIndex).Last_Upload = m_rsAllSubscribers.Fields("Last_Upload").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("Last_Download").Value) Then
					gSubscriberPanel(nIndex).Last_Download = m_rsAllSubscribers.Fields("Last_Download").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("panel_phone").Value) Then
					gSubscriberPanel(nIndex).panel_phone = m_rsAllSubscribers.Fields("panel_phone").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("NetworkDeviceMACAddr").Value) Then
					gSubscriberPanel(nIndex).MAC_address = m_rsAllSubscribers.Fields("NetworkDeviceMACAddr").Value
				End If
				If Not IsDBNull(m_rsAllSubscribers.Fields("Date_Time").Value) Then
					gSubscriberPanel(nIndex).Date_Time = m_rsAllSubscribers.Fields("Date_Time").Value
				End If

				' With unattended batches included, the batch columns are copied; the state comes
				' from the column named state2.
				If include_Unattended_Batches Then
					If Not IsDBNull(m_rsAllSubscribers.Fields("Unattended_Batch_ID").Value) Then
						gSubscriberPanel(nIndex).Unattended_Batch_ID = m_rsAllSubscribers.Fields("Unattended_Batch_ID").Value
					End If
					If Not IsDBNull(m_rsAllSubscribers.Fields("Start_DateTime").Value) Then
						gSubscriberPanel(nIndex).Start_DateTime = m_rsAllSubscribers.Fields("Start_DateTime").Value
					End If
					If Not IsDBNull(m_rsAllSubscribers.Fields("End_DateTime").Value) Then
						gSubscriberPanel(nIndex).End_DateTime = m_rsAllSubscribers.Fields("End_DateTime").Value
					End If
					gSubscriberPanel(nIndex).retry_count = m_rsAllSubscribers.Fields("Retry_Count").Value
					If Not IsDBNull(m_rsAllSubscribers.Fields("Last_Attempt_DateTime").Value) Then
						gSubscriberPanel(nIndex).Last_Attempt_DateTime = m_rsAllSubscribers.Fields("Last_Attempt_DateTime").Value
					End If
					If Not IsDBNull(m_rsAllSubscribers.Fields("state2").Value) Then
						gSubscriberPanel(nIndex).state = m_rsAllSubscribers.Fields("state2").Value
					End If
					If Not IsDBNull(m_rsAllSubscribers.Fields("users_name").Value) Then
						gSubscriberPanel(nIndex).users_name = m_rsAllSubscribers.Fields("users_name").Value
					End If
					If Not IsDBNull(m_rsAllSubscribers.Fields("CommPhone").Value) Then
						gSubscriberPanel(nIndex).Comm_Phone = m_rsAllSubscribers.Fields("CommPhone").Value
					End If
					If Not IsDBNull(m_rsAllSubscribers.Fields("PCInitiate").Value) Then
						gSubscriberPanel(nIndex).PC_Initiated = m_rsAllSubscribers.Fields("PCInitiate").Value
					End If
				ElseIf include_Unattended_Batches = 0 And Not IsDBNull(m_rsAllSubscribers.Fields("panel_ID").Value) Then
					strPanelID = m_rsAllSubscribers.Fields("panel_ID").Value
					' gSubscriberPanelCount equals nIndex here, because both start at 0 and
					' advance once per copied row, so this reads the Date_Time just stored. It is
					' held as an OLE Automation date number.
					dtFrom = DateAdd(DateInterval.Second, -1, Date.FromOADate(gSubscriberPanel(gSubscriberPanelCount).Date_Time))
					dtTo = DateAdd(DateInterval.Second, 1, Date.FromOADate(gSubscriberPanel(gSubscriberPanelCount).Date_Time))

					Dim strSQL As String = "SELECT New_Panel FROM Unattended_Log "
					strSQL = strSQL & "WHERE (Panel_Id = " & strPanelID & " AND "
					strSQL = strSQL & "(Date_Time BETWEEN "
					If gODBC Then
						strSQL = strSQL & ODBC_DateToSQL(dtFrom)
						strSQL = strSQL & " And " & ODBC_DateToSQL(dtTo) & "));"
					Else
						strSQL = strSQL & JET_DateToSQL(dtFrom.ToOADate)
						strSQL = strSQL & " And " & JET_DateToSQL(dtTo.ToOADate) & "));"
					End If

					rsLog = GetDownloadRecords(strSQL)
					If Not rsLog.EOF Then
						If Not IsDBNull(rsLog.Fields("New_Panel").Value) Then
							' A stored -1 (true) maps to 1 and any other value maps to 0. A DBNull
							' value counts as a new panel, and no matching log row leaves the
							' cleared default.
							If rsLog.Fields("New_Panel").Value = -1 Then
								gSubscriberPanel(nIndex).New_Panel = 1
							Else
								gSubscriberPanel(nIndex).New_Panel = 0
							End If
						Else
							gSubscriberPanel(nIndex).New_Panel = 1
						End If
					End If

					If Not rsLog Is Nothing Then
						If rsLog.State = ADODB.ObjectStateEnum.adStateOpen Then
							rsLog.Close()
						End If
						rsLog = Nothing
					End If
				End If

				gSubscriberPanelCount = gSubscriberPanelCount + 1
				m_rsAllSubscribers.MoveNext()
			Else
				Exit For
			End If
		Next nIndex

		' intRow is set to the number of rows actually copied, which may be below PAGE_SIZE.
		intRow = gSubscriberPanelCount

		' With more than one page, buttons 0 and 1 are set for backward moves and 2 and 3 for
		' forward moves. With 5 pages: page 1 disables 0 and 1 and enables 2 and 3; page 3 enables
		' all four; page 5 disables 2 and 3 and enables 0 and 1.
		If g_nMaxPageNo > 1 Then
			Panel3.Visible = True
			If g_nPageNo <= 1 Then
				_cmdPrevPage_0.Enabled = False
			End If
			' Button 1 is disabled first on every call; only the branches below re-enable it, when
			' the current page is past the first.
			_cmdPrevPage_1.Enabled = False

			If g_nPageNo < g_nMaxPageNo And g_nPageNo > 1 Then
				_cmdPrevPage_0.Enabled = True
				_cmdPrevPage_1.Enabled = True
				_cmdPrevPage_2.Enabled = True
				_cmdPrevPage_3.Enabled = True
			ElseIf g_nPageNo >= g_nMaxPageNo Then
				_cmdPrevPage_2.Enabled = False
				_cmdPrevPage_3.Enabled = False
				If g_nPageNo > 1 Then
					_cmdPrevPage_0.Enabled = True
					_cmdPrevPage_1.Enabled = True
				End If
			ElseIf g_nPageNo <= 1 Then
				_cmdPrevPage_0.Enabled = False
				_cmdPrevPage_1.Enabled = False
				If g_nPageNo < g_nMaxPageNo Then
					_cmdPrevPage_2.Enabled = True
					_cmdPrevPage_3.Enabled = True
				End If
			End If
			lblRecords.Text = "Page " & g_nPageNo & " Of " & g_nMaxPageNo
		Else
			' A single page hides the whole paging panel instead of changing each button.
			Panel3.Visible = False
		End If

		Return True

ExitHere:
		Exit Function

ErrHandler:
		Resume ExitHere
	End Function
End Class
