' Builds and runs the subscriber search behind the customer grid. The view option buttons and the
' batch-status combo choose one of three query shapes: a plain subscriber list (mode 1),
' subscribers joined to Unattended_Log (mode 2), or subscribers joined to Unattended_Batches with
' a status and date filter (mode 3). do_sql trims the receiver and search text, expands the panel
' revision into an id list and reads the date range, then appends WHERE and ORDER BY text piece by
' piece, keeping the column list and the FROM/WHERE part apart. On ODBC those parts are rejoined
' into a paged ROW_NUMBER query loaded into m_dsAllSubscribers and DSJobs; otherwise the
' DataSubscriber control is refreshed. Afterwards it picks the grid layout, reports an empty
' result and moves cmbsort to the column the ORDER BY really used, leaving the outcome in form
' fields such as unattended_mode, Unatt_SQL, Strquery_Count, mLastRcvr and mLastBegin.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Drawing.Printing
Imports PanelsListBox
Imports System.Data
Imports System.Drawing.Font

Partial Public Class FrmCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' In modes 1 and 3, Index picks the column that the BEGIN prefix searches and that sets the
    ''' sort, from 0 (account number) to 8 (retry count), and a non-empty rcvr limits the rows to
    ''' one receiver group. rcvr and BEGIN are ByRef and go back to the caller trimmed. A ptr_id
    ''' above zero filters on that panel type revision. When AllRevisions is non-zero, the filter
    ''' widens to every revision whose list text shares the same name prefix.
    ''' </summary>
    Sub do_sql(ByRef Index As Short, ByRef rcvr As String, ByRef BEGIN As String, ByVal ptr_id As Integer, ByVal AllRevisions As Short, ByRef form_loading As Short)
        Dim returncode As Short
        Dim status_flag As Short
        Dim include_panel As Short
        Dim hstmt As Integer
        Dim rgbvalue2 As Integer
        '
        Dim what As String
        Dim local_select_buffer As GLOBAL_Renamed.SP_Buffer_structure
        Dim where_string As String
        Dim select_string As String = ""
        Dim local_order_by As String = ""
        Dim local_temp_array_size As Short
        '
        Dim list_counter As Short
        Dim rows As Short
        '
        Dim len_local_buffer As Integer
        Dim panel_name As String
        Dim dash_pos As Short
        Dim select_string_count As String = ""
        Dim sort_field As String
        Dim panel_id_string As String
        Dim my_message As String
        Dim sub_select_sql As String
        '
        '
        Dim selectString_pos As Short
        Dim str_RowNumSQL As String
        Dim local_order_by1 As String
        ' One-character fixed string holding the LIKE wildcard that is appended to BEGIN for
        ' prefix searches.
        Dim String_5 As New VB6.FixedLengthString(1)
        Dim searchfound As Boolean
        ' Localised batch-state labels, embedded as SQL string literals in the state2 column and
        ' in the mode 3 status sort; the order in those lists follows Unattended_Batches.State 0
        ' to 9.
        Dim unatt_pending, unatt_rescheduling, unatt_processing, unatt_finished, unatt_failed, unatt_priority, unatt_finishedinfo, unatt_callback, unatt_expired, unatt_retry, unatt_editing As String
        Dim unatt_temp_string As String
        Dim Unatt_Batch_state As Short


        searchfound = False
        unatt_pending = I18N(237, "Pending")
        unatt_rescheduling = I18N(82, "ReScheduling")
        unatt_processing = I18N(83, "Processing")
        unatt_finished = I18N(240, "Finished")
        unatt_failed = I18N(241, "Failed")
        unatt_priority = I18N(242, "Priority")
        unatt_finishedinfo = I18N(243, "Finished with Info")
        unatt_callback = I18N(244, "Callback")
        unatt_expired = I18N(245, "Expired")
        unatt_retry = I18N(246, "Retry")
        unatt_editing = I18N(251, "Editing")

        ' From here on, any runtime error goes to ERROR_REPORT, which shows the error and resumes
        ' at EXIT_FUNCTION so the handle and control cleanup still runs.
        On Error GoTo ERROR_REPORT

        LogTraceInfo(0, "View.exe->frmcustomer.frm->do_sql", "Function ENTRY")
        ' mPC_Batches_mode stays 0 unless the batch-status filter below runs and stores the
        ' selected status code in it.
        mPC_Batches_mode = 0
        Me._optView_2.Checked = True
        ' -1 is True in VB, and no path below sets include_panel back to 0, so the panel join and
        ' the panel columns are always part of the query.
        include_panel = -1

        If (Me._optView_0.Checked = True) Then
            unattended_mode = 1

            If g_isPAC Then
                VB6.SetItemString(cmbsort, 2, "3 - Tenant Name")
            Else
                VB6.SetItemString(cmbsort, 2, I18N(97, "3 - First Name"))
            End If
        ElseIf (Me._optView_2.Checked = True) Then
            ' The status code is the item data of the selected cmbBatchStatus entry, not its
            ' index; the same value is read again when the batch filter is built.
            Unatt_Batch_state = VB6.GetItemData(Me.cmbBatchStatus, Me.cmbBatchStatus.SelectedIndex)
100:
            ' Code 16 selects the Unattended_Log view (mode 2). Every other code selects the batch
            ' view (mode 3), where sort item 3 is relabelled Status because that sort orders by
            ' batch state.
            Select Case Unatt_Batch_state
                Case 16
                    unattended_mode = 2
                    If g_isPAC Then
                        VB6.SetItemString(cmbsort, 2, "3 - Tenant Name")
                    Else
                        VB6.SetItemString(cmbsort, 2, I18N(97, "3 - First Name"))
                    End If

                Case Else
                    unattended_mode = 3
                    VB6.SetItemString(cmbsort, 2, I18N(98, "3 - Status"))
                    If gODBC Then
                        ' expire pending, priority, callback and retry batches whose end time has passed
                        unatt_temp_string = "UPDATE unattended_batches SET state = 8"
                        unatt_temp_string = unatt_temp_string & " where Unattended_Batches.state IN (0,5,7,9)"
                        ' The cutoff is the current UTC time, formatted for the ODBC dialect; the
                        ' update runs before any SELECT is built, so the list shows the
                        ' already-updated states.
                        unatt_temp_string = unatt_temp_string & " AND Unattended_Batches.End_DateTime < " & ODBC_DateToSQL(DateTime.UtcNow)
                        ' If the update fails, the user is told the database is unreachable and
                        ' the method jumps to EXIT_FUNCTION without querying, where the cleanup
                        ' still runs.
                        If Not UpdateDownloadRecords(unatt_temp_string) Then
                            MsgBox(I18N(105, "Unable to connect to Database!"), MsgBoxStyle.Critical, Me.Text)
                            GoTo EXIT_FUNCTION
                        End If

                    End If
            End Select
        Else
            ' When neither view option is checked, the method falls back to the plain subscriber
            ' list.
            unattended_mode = 1
        End If

        '/****************************************************************************************/
        '/*	fix begin and rcvr.							  										*/
        '/****************************************************************************************/
        BEGIN = Trim(BEGIN)
        ' The text boxes are rewritten only when they differ from the trimmed values.
        rcvr = Trim(rcvr)

        ' on startup these fields are already populated in the order by method
        If rcvr <> txtrcvr.Text Then
            txtrcvr.Text = rcvr
        End If
        If BEGIN <> txtbegin.Text Then
            txtbegin.Text = BEGIN
        End If

200:
        If ptr_id > 0 Then
            ' need to break out the elements now so we can create the select statements.
            If AllRevisions Then
                ' The panel name is everything up to and including the first dash: "ABC-2" gives
                ' dash_pos 4 and panel_name "ABC-". With no dash, InStr returns 0, panel_id_string
                ' stays empty and only ptr_id itself is filtered on.
                dash_pos = InStr(ctlSingleList1.Panel_rev_text, "-")
                LogTraceInfo(0, "View.exe->frmcustomer.frm->do_sql", "dashpos = " & dash_pos)
                If dash_pos Then
                    LogTraceInfo(0, "View.exe->frmcustomer.frm->do_sql", "ctlSingleList1.panel_rev_text = " & ctlSingleList1.Panel_rev_text)
                    panel_name = VB.Left(ctlSingleList1.Panel_rev_text, dash_pos)
                    LogTraceInfo(0, "View.exe->frmcustomer.frm->do_sql", "panel_name = " & panel_name)
                    list_counter = 0

                    If (list_counter <> -1) Then

                        ' Skips list entries until the first one with the same prefix. The next
                        ' loop then collects only consecutive matches, so the revisions of one
                        ' panel must sit next to each other in ctlSingleList1 to be gathered
                        ' together.
                        While (VB.Left(ctlSingleList1.get_Panel_rev_textAt(list_counter), dash_pos) <> panel_name)
                            list_counter = list_counter + 1
                        End While

                        ' For example, "ABC-1" with id 10 and "ABC-2" with id 11 build "10,11,",
                        ' and the trailing comma is stripped below to give "10,11" for an IN list.
                        ' The loop stops at the first non-matching entry or at ListCount.
                        While (VB.Left(ctlSingleList1.get_Panel_rev_textAt(list_counter), dash_pos) = panel_name)
                            ' concatentate the extra panel id's together in a string. This
                            ' string will include all the other revisions of the same panel type
                            panel_id_string = panel_id_string & ctlSingleList1.get_panel_type_rev_idAt(list_counter) & ","
                            list_counter += 1
                            If list_counter >= ctlSingleList1.ListCount Then ' this is a Listbox, so start counting at 0.
                                Exit While
                            End If
                        End While
                        If VB.Right(panel_id_string, 1) = "," Then
                            panel_id_string = VB.Left(panel_id_string, Len(panel_id_string) - 1)
                        End If

                    End If
                End If
            End If

        End If

        ' Held as Object so that either end can be DBNull, which every date filter below treats as
        ' an open end of the range.
        Dim startdate As Object
        Dim enddate As Object
        startdate = DBNull.Value
        enddate = DBNull.Value
        CalculateDateTime(2)

        ' The range is taken from m_dateStartDateTime and m_dateEndDateTime after
        ' CalculateDateTime(2) has run, and is then passed through ChangeTime before use.
        startdate = m_dateStartDateTime
        enddate = m_dateEndDateTime
        ChangeTime(startdate, enddate)

1010:
        ' A start after the end is rejected: the user is warned, SetDefaultDate restores the
        ' default range, and Exit Sub leaves at once. No query runs, and the EXIT_FUNCTION cleanup
        ' and the enable_customer_controls call are skipped.
        If ((Not IsDBNull(startdate)) Or (Not IsDBNull(enddate))) And (startdate > enddate) Then
            MsgBox(I18N(106, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, DOWNLOAD_CAPTION)
            SetDefaultDate()
            startdate = m_dateStartDateTime
            enddate = m_dateEndDateTime
            ChangeTime(startdate, enddate)

            Exit Sub
        End If

300:
        If unattended_mode = 2 Then
            include_panel = -1
            ' Clearing include_Unattended_Batches here keeps the batch columns and join out of the
            ' log view.
            include_Unattended_Batches = 0
            ' The ODBC variant has no DISTINCT, while the Jet variant selects DISTINCT rows; both
            ' list the same columns, ending with the log's Date_Time and New_Panel.
            If gODBC Then
                my_message = "SELECT  (Subscriber.account_number) AS account_number,"
                my_message = my_message & " (Subscriber.last_name) AS last_name, (Subscriber.first_name) AS first_name,"
                my_message = my_message & " (Subscriber.zip) AS zip, (Subscriber.Business) AS Business,"
                my_message = my_message & " (Subscriber.User_field1) AS User_field1, (Subscriber.User_field2) AS User_field2, "
                my_message = my_message & " (Subscriber.Account_id) AS Account_id,"
                my_message = my_message & " Subscriber.panel_ID,"
                my_message = my_message & " (panel.panel_type_rev_id) AS panel_type_rev_id,"
                my_message = my_message & " (Subscriber.Receiver_Group) AS Receiver_Group,"
                my_message = my_message & " (panel.Last_Upload) AS Last_Upload, (panel.Last_Download) AS Last_Download, "
                my_message = my_message & " (panel.panel_phone) AS panel_phone, "
                my_message = my_message & " (Panel.NetworkDeviceMACAddr) As NetworkDeviceMACAddr, "
                'get the date of this batch
                my_message = my_message & " (Unattended_Log.Date_Time) AS Date_Time"
                my_message = my_message & ", Unattended_Log.New_Panel AS New_Panel"
            Else
                my_message = "SELECT DISTINCT (Subscriber.account_number) AS account_number,"
                my_message = my_message & " (Subscriber.last_name) AS last_name, (Subscriber.first_name) AS first_name,"
                my_message = my_message & " (Subscriber.zip) AS zip, (Subscriber.Business) AS Business,"
                my_message = my_message & " (Subscriber.User_field1) AS User_field1, (Subscriber.User_field2) AS User_field2, "
                my_message = my_message & " (Subscriber.Account_id) AS Account_id,"
                my_message = my_message & " Subscriber.panel_ID,"
                my_message = my_message & " (panel.panel_type_rev_id) AS panel_type_rev_id,"
                my_message = my_message & " (Subscriber.Receiver_Group) AS Receiver_Group,"
                my_message = my_message & " (panel.Last_Upload) AS Last_Upload, (panel.Last_Download) AS Last_Download, "
                my_message = my_message & " (panel.panel_phone) AS panel_phone, "
                my_message = my_message & " (panel.NetworkDeviceMACAddr) As NetworkDeviceMACAddr, "
                'get the date of this batch
                my_message = my_message & " (Unattended_Log.Date_Time) AS Date_Time"
                my_message = my_message & ", (Unattended_Log.New_Panel) AS New_Panel"
            End If

            ' select_string keeps only the column list; the ODBC path later inserts the ROW_NUMBER
            ' column after it and appends the FROM/WHERE text kept in select_string_count.
            select_string = my_message

            my_message = my_message & " FROM (panel"
            my_message = my_message & " INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID)"
            my_message = my_message & " INNER JOIN Unattended_Log ON panel.Panel_ID = Unattended_Log.Panel_ID"
            ' The WHERE opens a parenthesis that is closed only after the search filter.
            ' Template-id sites accept statuses 5 and 11 and exclude Business '????'; other sites
            ' accept status 1 only.
            If g_IsTemplateID Then
                my_message = my_message & " WHERE (Subscriber.Subscriber_status IN (5,11) and Subscriber.Business <> '????' "
            Else
                my_message = my_message & " WHERE (Subscriber.Subscriber_status=1"
            End If
            If ptr_id > 0 Then
                ' More than one revision id gives an IN list, e.g. "10,11" becomes
                ' Panel_type_Rev_id IN (10,11); otherwise the filter is the single ptr_id.
                If InStr(panel_id_string, ",") Then ' this panel_id_string has at least two revisions
                    my_message = my_message & " AND (Panel.Panel_type_Rev_id IN (" & panel_id_string & "))"
                Else
                    my_message = my_message & " AND (Panel.Panel_type_Rev_id = " & ptr_id & ")"
                End If
            End If
400:
            '/****************************************************************************************/
            '/*	Filter on the date the batch was logged.					  								*/
            '/****************************************************************************************/
            If (Not IsDBNull(startdate) Or (Not IsDBNull(enddate))) Then
                ' Filters on the log date: BETWEEN (inclusive) when both ends are set, >= or <=
                ' when only one is set, and no clause when both are DBNull. Jet needs the date
                ' converted to a Double for JET_DateToSQL, while ODBC_DateToSQL takes it directly.
                my_message = my_message & " and (unattended_log.date_time "
                If (Not IsDBNull(startdate) And (Not IsDBNull(enddate))) Then
                    my_message = my_message & " BETWEEN "
                    If gODBC Then
                        my_message = my_message & ODBC_DateToSQL(startdate)
                        my_message = my_message & " AND " & ODBC_DateToSQL(enddate)
                    Else
                        my_message = my_message & JET_DateToSQL(CDbl(startdate))
                        my_message = my_message & " AND " & JET_DateToSQL(CDbl(enddate))
                    End If
                Else
                    If (Not IsDBNull(startdate)) Then
                        If gODBC Then
                            my_message = my_message & " >= " & ODBC_DateToSQL(startdate)
                        Else
                            my_message = my_message & " >= " & JET_DateToSQL(CDbl(startdate))
                        End If
                    Else
                        If (Not IsDBNull(enddate)) Then
                            If gODBC Then
                                my_message = my_message & " <= " & ODBC_DateToSQL(enddate)
                            Else
                                my_message = my_message & " <= " & JET_DateToSQL(CDbl(enddate))
                            End If
                        End If
                    End If
                End If
                my_message = my_message & ")"

            End If


            ' The receiver group and search-text conditions for this view come from Where_Clause,
            ' and they are ANDed in only when it returns non-empty text.
            where_string = Where_Clause(rcvr, Index, BEGIN)

            If Len(where_string) Then
                my_message = my_message & " AND " & where_string
            End If
            ' Closes the WHERE parenthesis. select_string_count is captured before the ORDER BY so
            ' that the FROM/WHERE part can be reused for paging.
            my_message = my_message & ")"
            select_string_count = my_message
            ' Order_Clause supplies the sort for this view. The result is appended to my_message
            ' and also kept in local_order_by for the ROW_NUMBER OVER clause and the sort-combo
            ' match.
            local_order_by1 = Order_Clause(Index, BEGIN, -1)

            local_order_by = local_order_by1
            my_message = my_message & " " & local_order_by1
        Else
            ' include_panel is already -1 from the start. include_Unattended_Batches is set only
            ' for mode 3 and is a form field, so in mode 1 it keeps whatever value an earlier call
            ' left in it.
            If gODBC Or Index = 5 Or ptr_id > 0 Then
                include_panel = -1
            End If
            If unattended_mode = 3 Then
                include_Unattended_Batches = -1
            End If

            my_message = "SELECT Subscriber.account_number, Subscriber.last_name, Subscriber.first_name"
            my_message = my_message & ", Subscriber.zip, Subscriber.Business"
            my_message = my_message & ", Subscriber.user_field1, Subscriber.user_field2, Subscriber.Account_id"
            my_message = my_message & ", Subscriber.panel_ID "
            If include_panel Then
                my_message = my_message & ", Panel.panel_type_rev_id "
            End If
            my_message = my_message & ", Subscriber.receiver_group"
            If include_panel Then
                my_message = my_message & ", Panel.Last_Upload, Panel.Last_Download, panel.panel_phone, panel.NetworkDeviceMACAddr "
            End If
            'get the date of this batch
            If gODBC Then
                my_message = my_message & ", Panel.Last_Upload as Date_Time"
            Else
                my_message = my_message & ", 0 as Date_Time"
            End If
500:
            If include_Unattended_Batches Then
                If gODBC Then
                    my_message = my_message & ", Unattended_Batch_ID, Start_DateTime, End_DateTime, Retry_count, last_Attempt_DateTime,"
                    ' state2 turns the numeric state into its localised label; a state outside 0
                    ' to 9 falls through the CASE and gives NULL.
                    my_message = my_message & "Unattended_Batches.State, 'state2' = case when Unattended_Batches.State = 0 " _
                    & " then '" & unatt_pending & "' when Unattended_Batches.State = 1 " _
                    & " then '" & unatt_rescheduling & "' when Unattended_Batches.State = 2 " _
                    & " then '" & unatt_processing & "' when Unattended_Batches.State = 3 " _
                    & " then '" & unatt_finished & "' when Unattended_Batches.State = 4 " _
                    & " then '" & unatt_failed & "' when Unattended_Batches.State = 5 " _
                    & " then '" & unatt_priority & "' when Unattended_Batches.State = 6 " _
                    & " then '" & unatt_finishedinfo & "' when Unattended_Batches.State = 7 " _
                    & " then '" & unatt_callback & "' when Unattended_Batches.State = 8 " _
                    & " then '" & unatt_expired & "' when Unattended_Batches.State = 9 " _
                    & " then '" & unatt_retry & "' end"
                Else
                    my_message = my_message & ", Unattended_Batch_ID, Start_DateTime, End_DateTime, Retry_count, last_Attempt_DateTime,"
                    ' Jet's choose is 1-based, hence State+1: state 0 picks the first label
                    ' (Pending) and state 8 the ninth (Expired). States outside 0 to 9 yield Null.
                    my_message = my_message & "Unattended_Batches.State, choose(Unattended_Batches.State+1, '" & unatt_pending & "', '" _
                    & unatt_rescheduling & "', '" _
                    & unatt_processing & "', '" _
                    & unatt_finished & "', '" _
                    & unatt_failed & "', '" _
                    & unatt_priority & "', '" _
                    & unatt_finishedinfo & "', '" _
                    & unatt_callback & "', '" _
                    & unatt_expired & "', '" _
                    & unatt_retry & "') as state2"
                End If
                ' Downloader_Version labels each batch by Communications_exe: 128 or above gives
                ' the first label, below 128 the second.
                If g_IsRENVENOR Then
                    my_message = my_message & ", 'Downloader_Version' = case when Unattended_Batches.Communications_exe >= 128 " _
                      & " then '" & "Compass 2.0" & "' when Unattended_Batches.Communications_exe < 128 " _
                      & " then '" & "Compass 16" & "' end"
                End If
                ' The users join is a LEFT join, so batches with no matching User_ID still appear
                ' with a null users_name. The panel phone number and PC_Initiated are exposed as
                ' CommPhone and PCInitiate.
                my_message = my_message & ", Users.name AS users_name,Unattended_Batches.Panel_Phone_Number as CommPhone, Unattended_Batches.PC_Initiated as PCInitiate "
            End If

            select_string = my_message
            my_message = my_message & " FROM "
            If include_panel Then
                my_message = my_message & "( panel INNER JOIN Subscriber"
                my_message = my_message & " ON panel.Panel_ID = Subscriber.panel_ID)"
            Else
                my_message = my_message & " Subscriber"
            End If
            If include_Unattended_Batches Then
                ' The inner join on account_id yields one row per batch, so a subscriber with
                ' several batches appears several times.
                my_message = my_message & " INNER JOIN (Unattended_Batches LEFT JOIN users ON Unattended_Batches.User_ID = users.User_ID)"
                my_message = my_message & " ON subscriber.account_id = Unattended_Batches.account_id"
            End If

            ' note that a Group_ID of Null means it is not a group.
            my_message = my_message & " WHERE Subscriber.subscriber_status = 1 AND Unattended_Batches.Group_ID IS NULL "

            If Len(rcvr) > 0 Then
                ' Single quotes are doubled, so a group typed as A'B becomes the literal 'A''B'.
                my_message = my_message & " AND (Subscriber.receiver_group = '" & Replace(rcvr, "'", "''") & "') "
            End If

            If ptr_id > 0 Then
                If InStr(panel_id_string, ",") Then ' this panel_id_string has at least two revisions
                    my_message = my_message & " AND (Panel.Panel_type_Rev_id IN (" & panel_id_string & "))"
                Else
                    my_message = my_message & " AND (Panel.Panel_type_Rev_id = " & ptr_id & ")"
                End If
            End If

600:
            If include_Unattended_Batches Then

                ' The status code is read again and stored in mPC_Batches_mode for other form
                ' code.
                Unatt_Batch_state = VB6.GetItemData(Me.cmbBatchStatus, Me.cmbBatchStatus.SelectedIndex)
                mPC_Batches_mode = Unatt_Batch_state
                Select Case Unatt_Batch_state
                    Case 12
                        ' All Batches
                        my_message = my_message & " AND Unattended_Batches.state IN (0,1,2,3,4,5,6,7,8,9)"
                        If bCysavexGeneric Then
                            ' With bCysavexGeneric set, only SL_CallType 0, 1 or null is listed.
                            my_message = my_message & " AND (Unattended_Batches.SL_CallType IN (0,1) OR Unattended_Batches.SL_CallType IS NULL) "
                        End If
                        ' batches whose time window overlaps the date range
                        If Not IsDBNull(enddate) Then
                            ' Overlap test example: a batch running 09:00 to 11:00 against a range
                            ' of 10:00 to 12:00 passes, since 09:00 < 12:00 and 11:00 > 10:00. If
                            ' either end of the range is DBNull, only the other bound is applied.
                            my_message = my_message & " AND Unattended_Batches.Start_DateTime "
                            If gODBC Then
                                my_message = my_message & " < " & ODBC_DateToSQL(enddate)
                            Else
                                my_message = my_message & " < " & JET_DateToSQL(CDbl(enddate))
                            End If
                        End If
                        If Not IsDBNull(startdate) Then
                            my_message = my_message & " AND Unattended_Batches.End_DateTime "
                            If gODBC Then
                                my_message = my_message & " > " & ODBC_DateToSQL(startdate)
                            Else
                                my_message = my_message & " > " & JET_DateToSQL(CDbl(startdate))
                            End If
                        End If
                    ' Codes 17 to 20 share the overlap test. Code 18 keeps batches whose
                    ' Panel_Phone_Number is '-' and whose PC_Initiated is non-zero; the other
                    ' three codes keep batches whose phone number is not '-'.
                    Case 17, 18, 19, 20
                        ' All Batches but including the retried ones
                        my_message = my_message & " AND Unattended_Batches.state IN (0,1,2,3,4,5,6,7,8,9) "

                        If bCysavexGeneric Then
                            my_message = my_message & " AND (Unattended_Batches.SL_CallType IN (0,1) OR Unattended_Batches.SL_CallType IS NULL) "
                        End If
                        If Unatt_Batch_state = 18 Then
                            my_message = my_message & " And (Unattended_Batches.Panel_Phone_Number='-' and  Unattended_Batches.PC_Initiated <> 0)"
                        Else
                            my_message = my_message & " And ((Unattended_Batches.Panel_Phone_Number<>'-') )"
                        End If
                        If Not IsDBNull(enddate) Then
                            my_message = my_message & " AND Unattended_Batches.Start_DateTime "
                            If gODBC Then
                                my_message = my_message & " < " & ODBC_DateToSQL(enddate)
                            Else
                                my_message = my_message & " < " & JET_DateToSQL(CDbl(enddate))
                            End If
                        End If
                        If Not IsDBNull(startdate) Then
                            my_message = my_message & " AND Unattended_Batches.End_DateTime "
                            If gODBC Then
                                my_message = my_message & " > " & ODBC_DateToSQL(startdate)
                            Else
                                my_message = my_message & " > " & JET_DateToSQL(CDbl(startdate))
                            End If
                        End If
                    ' Code 15 lists states 0, 1, 2, 5, 7 and 9 with the same overlap test, and
                    ' without the SL_CallType restriction.
                    Case 15
                        'expired batches
                        my_message = my_message & " AND Unattended_Batches.state IN (0,1,2,5,7,9)"
                        If Not IsDBNull(enddate) Then
                            my_message = my_message & " AND Unattended_Batches.Start_DateTime "
                            If gODBC Then
                                my_message = my_message & " < " & ODBC_DateToSQL(enddate)
                            Else
                                my_message = my_message & " < " & JET_DateToSQL(CDbl(enddate))
                            End If
                        End If
                        If Not IsDBNull(startdate) Then
                            my_message = my_message & " AND Unattended_Batches.End_DateTime "
                            If gODBC Then
                                my_message = my_message & " > " & ODBC_DateToSQL(startdate)
                            Else
                                my_message = my_message & " > " & JET_DateToSQL(CDbl(startdate))
                            End If
                        End If

                    ' Code -2 ignores the selected date range and compares End_DateTime with the
                    ' local current time.
                    Case -2
                        'expired batches that have been atempted
                        my_message = my_message & " AND Unattended_Batches.state IN (0,5,9)"
                        my_message = my_message & " AND (Unattended_Batches.End_DateTime < "
                        If gODBC Then
                            my_message = my_message & ODBC_DateToSQL(Now)
                        Else
                            my_message = my_message & JET_DateToSQL(Now().ToOADate())
                        End If
                        my_message = my_message & ")"

                    ' The remaining codes map to states: 3 also takes state 6, 13 and 14 take 0, 5
                    ' and 9, and 4 also takes 8. Any other code is used as the state number
                    ' itself, so its item data must be a valid state.
                    Case Else
                        Select Case Unatt_Batch_state
                            Case 3
                                my_message = my_message & " AND Unattended_Batches.state IN (3,6)"

                            Case 14, 13
                                my_message = my_message & " AND Unattended_Batches.state IN (0,5,9)"
                                ' PC_Initiated separates 13 from 14. True is written as 1 on ODBC
                                ' but as -1 for Jet, whose Yes/No fields store True as -1.
                                If Unatt_Batch_state = 14 Then
                                    my_message = my_message & " AND Unattended_Batches.PC_Initiated = 0"
                                Else
                                    If gODBC Then
                                        my_message = my_message & " AND Unattended_Batches.PC_Initiated = 1"
                                    Else
                                        my_message = my_message & " AND Unattended_Batches.PC_Initiated = -1"
                                    End If
                                End If

                            Case 4
                                my_message = my_message & " AND Unattended_Batches.state in (4, 8) "

                            Case Else
                                my_message = my_message & " AND Unattended_Batches.state = " & Unatt_Batch_state
                        End Select

                        '/****************************************************************************************/
                        '/*	filter on the Date Range if one is input.											*/
                        '/****************************************************************************************/
                        If (Not IsDBNull(startdate) Or (Not IsDBNull(enddate))) Then
                            Select Case Unatt_Batch_state
                                ' With a range of d1 to d2, the text reads (Last_Attempt null AND
                                ' start >= d1 AND end <= d2) OR Last_Attempt BETWEEN d1 AND d2;
                                ' the bounds are added only for the ends that are set.
                                Case 2, 3, 4, 6
                                    ' batches not yet attempted are filtered on their time window,
                                    ' attempted batches on their last attempt
                                    my_message = my_message & " AND (((Unattended_Batches.Last_Attempt_DateTime is null and Unattended_Batches.start_DateTime"
                                    If Not IsDBNull(startdate) Then
                                        If gODBC Then
                                            my_message = my_message & " >= " & ODBC_DateToSQL(startdate)
                                        Else
                                            my_message = my_message & " >= " & JET_DateToSQL(CDbl(startdate))
                                        End If
                                    End If
                                    my_message = my_message & " AND end_datetime"
                                    If Not IsDBNull(enddate) Then
                                        If gODBC Then
                                            my_message = my_message & " <= " & ODBC_DateToSQL(enddate)
                                        Else
                                            my_message = my_message & " <= " & JET_DateToSQL(CDbl(enddate))
                                        End If
                                    End If
                                    my_message = my_message & "))"
                                    my_message = my_message & " OR (Unattended_Batches.Last_Attempt_DateTime "
                                    If Not IsDBNull(startdate) And Not IsDBNull(enddate) Then
                                        my_message = my_message & " BETWEEN "
                                        If gODBC Then
                                            my_message = my_message & ODBC_DateToSQL(startdate)
                                            my_message = my_message & " AND " & ODBC_DateToSQL(enddate)
                                        Else
                                            my_message = my_message & JET_DateToSQL(CDbl(startdate))
                                            my_message = my_message & " AND " & JET_DateToSQL(CDbl(enddate))
                                        End If
                                    ElseIf Not IsDBNull(startdate) Then
                                        If gODBC Then
                                            my_message = my_message & " >= " & ODBC_DateToSQL(startdate)
                                        Else
                                            my_message = my_message & " >= " & JET_DateToSQL(CDbl(startdate))
                                        End If
                                    ElseIf Not IsDBNull(enddate) Then
                                        If gODBC Then
                                            my_message = my_message & " <= " & ODBC_DateToSQL(enddate)
                                        Else
                                            my_message = my_message & " <= " & JET_DateToSQL(CDbl(enddate))
                                        End If
                                    End If
                                    my_message = my_message & " ))"

                                ' Other codes require the whole batch window to lie inside the
                                ' range: Start_DateTime >= start and End_DateTime <= end, each
                                ' applied only when that end is set.
                                Case Else
                                    If (Not IsDBNull(startdate)) Then
                                        my_message = my_message & " AND Unattended_Batches.Start_DateTime "
                                        If gODBC Then
                                            my_message = my_message & " >= " & ODBC_DateToSQL(startdate)
                                        Else
                                            my_message = my_message & " >= " & JET_DateToSQL(CDbl(startdate))
                                        End If
                                    End If
                                    If (Not IsDBNull(enddate)) Then
                                        my_message = my_message & " AND Unattended_Batches.End_DateTime "
                                        If gODBC Then
                                            my_message = my_message & " <= " & ODBC_DateToSQL(enddate)
                                        Else
                                            my_message = my_message & " <= " & JET_DateToSQL(CDbl(enddate))
                                        End If
                                    End If

                            End Select
                        End If
                End Select
            End If

700:
            ' searchfound is Boolean, so -1 converts to True.
            If Len(BEGIN) > 0 Then
                ' searching for something specific so add that parameter
                searchfound = -1
            End If
            If gODBC Then
                ' "%" is appended so that BEGIN is a prefix match, e.g. BEGIN "Sm" becomes LIKE
                ' 'Sm%'; quotes in BEGIN are doubled in the same way as in the receiver group.
                String_5.Value = "%"
            Else
                String_5.Value = "%"
            End If

            ' Each case adds the prefix filter for its column, snapshots select_string_count
            ' before any ORDER BY, and sets the sort. An Index outside 0 to 8 leaves both
            ' select_string_count and local_order_by empty.
            Select Case Index
                Case 0 'account_number
                    If searchfound Then
                        ' Ltrim lets account numbers stored with leading spaces still match the
                        ' prefix.
                        my_message = my_message & " AND (Ltrim(Subscriber.account_number) LIKE '" & Replace(BEGIN, "'", "''") & String_5.Value & "')"
                    End If
                    select_string_count = my_message
                    local_order_by = " ORDER BY Subscriber_status, Subscriber.receiver_group, Subscriber.account_number"

                Case 1 'last_name
                    If searchfound Then
                        my_message = my_message & " AND (Subscriber.last_name LIKE '" & Replace(BEGIN, "'", "''") & String_5.Value & "')"
                    End If
                    select_string_count = my_message
                    local_order_by = " ORDER BY Subscriber_status, Subscriber.last_name"

                Case 2 'first_name
                    If searchfound Then
                        my_message = my_message & " AND (Subscriber.first_name LIKE '" & Replace(BEGIN, "'", "''") & String_5.Value & "')"
                    End If
                    select_string_count = my_message
                    ' In the batch view, sort item 3 is Status, so rows are ordered by the
                    ' localised state label rather than by first name. local_temp_array_size is
                    ' fixed at 2 here because this ORDER BY text matches none of the cases later
                    ' used to sync cmbsort.
                    If unattended_mode = 3 Then
                        If gODBC Then
                            local_order_by = " ORDER BY Subscriber_status, case when Unattended_Batches.State = 0 " _
                            & " then '" & unatt_pending & "' when Unattended_Batches.State = 1 " _
                            & " then '" & unatt_rescheduling & "' when Unattended_Batches.State = 2 " _
                            & " then '" & unatt_processing & "' when Unattended_Batches.State = 3 " _
                            & " then '" & unatt_finished & "' when Unattended_Batches.State = 4 " _
                            & " then '" & unatt_failed & "' when Unattended_Batches.State = 5 " _
                            & " then '" & unatt_priority & "' when Unattended_Batches.State = 6 " _
                            & " then '" & unatt_finishedinfo & "'  when Unattended_Batches.State = 7 " _
                            & " then '" & unatt_callback & "' when Unattended_Batches.State = 8 " _
                            & " then '" & unatt_expired & "' when Unattended_Batches.State = 9 " _
                            & " then '" & unatt_retry & "' end"
                        Else
                            local_order_by = " ORDER BY Subscriber_status, choose(Unattended_Batches.State+1, " & "'" & unatt_pending & "', " _
                            & "'" & unatt_rescheduling & "', " _
                            & "'" & unatt_processing & "', " _
                            & "'" & unatt_finished & "', " _
                            & "'" & unatt_failed & "', " _
                            & "'" & unatt_priority & "', " _
                            & "'" & unatt_finishedinfo & "', " _
                            & "'" & unatt_callback & "', " _
                            & "'" & unatt_expired & "', " _
                            & "'" & unatt_retry & "')"
                        End If
                        local_temp_array_size = 2
                    Else
                        local_order_by = " ORDER BY Subscriber_status, Subscriber.first_name"
                    End If

                Case 3 'zip
                    If searchfound Then
                        my_message = my_message & " AND (Subscriber.zip LIKE '" & Replace(BEGIN, "'", "''") & String_5.Value & "')"
                    End If
                    select_string_count = my_message
                    local_order_by = " ORDER BY Subscriber_status, Subscriber.zip"

                Case 4 'business
                    If searchfound Then
                        my_message = my_message & " AND (Subscriber.business LIKE '" & Replace(BEGIN, "'", "''") & String_5.Value & "')"
                    End If
                    select_string_count = my_message
                    local_order_by = " ORDER BY Subscriber_status, Subscriber.business"

                Case 5 ' panel.panel_phone
                    If searchfound Then
                        my_message = my_message & " AND (panel_phone LIKE '" & Replace(BEGIN, "'", "''") & String_5.Value & "')"

                    End If
                    select_string_count = my_message
                    ' The phone sort is the only one that does not start with Subscriber_status.
                    local_order_by = " ORDER BY panel.panel_phone"

                Case 6 ' user_field1
                    If searchfound Then
                        my_message = my_message & " AND (Subscriber.user_field1 LIKE '" & Replace(BEGIN, "'", "''") & String_5.Value & "')"
                    End If
                    select_string_count = my_message
                    local_order_by = " ORDER BY Subscriber_status, subscriber.user_field1"

                Case 7 'user_field2
                    If searchfound Then
                        my_message = my_message & " AND (Subscriber.user_field2 LIKE '" & Replace(BEGIN, "'", "''") & String_5.Value & "')"
                    End If
                    select_string_count = my_message
                    local_order_by = " ORDER BY Subscriber_status, subscriber.user_field2"

                Case 8 'retry count
                    If searchfound Then
                        my_message = my_message & " AND (unattended_batches.Retry_Count LIKE '" & Replace(BEGIN, "'", "''") & String_5.Value & "')"
                    End If
                    select_string_count = my_message
                    local_order_by = " ORDER BY  unattended_batches.Retry_Count"
            End Select

        End If
        ' Unatt_SQL keeps the text that was built: in mode 2 it includes the ORDER BY, while in
        ' modes 1 and 3 it ends with the search filter.
        Unatt_SQL = my_message

        vseFirst1024.Text = ""
        'update the shared global variable
        mRcvr_sql = rcvr

        '/****************************************************************************************/
        '/*  Finally query the database based on the criteria above...                           */
        '/****************************************************************************************/
800:
        If gODBC Then
            len_local_buffer = Len(local_select_buffer)
            LogTraceInfo(0, "View.exe->frmcustomer.frm->do_sql", "sql = " & my_message)

            ' Finds FROM in upper, lower or capitalised form, and Strquery_Count becomes the
            ' FROM/WHERE text without the columns or the ORDER BY. If no form is found,
            ' selectString_pos stays 0 and the whole string is taken.
            If select_string_count.Contains("FROM") Then
                selectString_pos = select_string_count.IndexOf("FROM")
            ElseIf select_string_count.Contains("from") Then
                selectString_pos = select_string_count.IndexOf("from")
            ElseIf select_string_count.Contains("From") Then
                selectString_pos = select_string_count.IndexOf("From")
            End If
            Strquery_Count = select_string_count.Substring(selectString_pos)

            ' DeterminePageBoundaries runs before LBoundary and UBoundary are read into the paging
            ' query.
            DeterminePageBoundaries()

            ' The paging query has the shape WITH subscriber1 AS (SELECT columns, ROW_NUMBER()
            ' OVER (ORDER BY ...) AS RowNum FROM ... WHERE ...) SELECT * FROM subscriber1 WHERE
            ' RowNum BETWEEN L AND U. BETWEEN is inclusive, so bounds 101 and 200 return the
            ' second hundred rows in sort order.
            str_RowNumSQL = "set statistics time on; WITH subscriber1 AS ("

            str_RowNumSQL = str_RowNumSQL & select_string

            str_RowNumSQL = str_RowNumSQL & ", ROW_NUMBER() OVER ( " & local_order_by & " ) AS RowNum "
            str_RowNumSQL = str_RowNumSQL & Strquery_Count

            str_RowNumSQL = str_RowNumSQL &
                        " ) SELECT * FROM subscriber1 WHERE RowNum BETWEEN " & LBoundary & " AND " & UBoundary

            m_dsAllSubscribers = New DataSet
            ' The fresh DataSet is replaced by the result of GetDownloadRecords1, which is checked
            ' for Nothing. DSJobs receives a Copy, a separate DataSet holding the same rows.
            m_dsAllSubscribers = GetDownloadRecords1(str_RowNumSQL)

            If Not (m_dsAllSubscribers Is Nothing) Then
                DSJobs = m_dsAllSubscribers.Copy

                rows = m_dsAllSubscribers.Tables(0).Rows.Count
            End If

            ' The page number is set to 1 before SetUpCustGrid builds the grid.
            g_nPageNo = 1
            SetUpCustGrid()

        Else
            ' Without ODBC, the paged query is not run here; the DataSubscriber control is
            ' refreshed instead.
            Me.DataSubscriber.Refresh()
        End If


1300:
1400:
        ' Grid layout index for each view: mode 1 uses 3, mode 2 uses 6, mode 3 uses 7, and
        ' anything else uses 3.
        Select Case unattended_mode
            Case 1
                msl_index = 3
            Case 2
                msl_index = 6
            Case 3
                msl_index = 7
            Case Else
                msl_index = 3
        End Select

        ' The saved layout name joins the mode and the signon id, e.g. mode 3 with id 42 gives
        ' "UserPrefered342".
        strLayoutName = "UserPrefered" & unattended_mode & SECURITY.signon_id

        ' status_flag becomes -1 only when gCustomer1DataControl is off and gSubscriberPanelCount
        ' is 0.
        If gCustomer1DataControl Then
        Else
            If gSubscriberPanelCount = 0 Then
                status_flag = -1
            End If
        End If

        If status_flag Then
            '/****************************************************************************************/
            '/*  check to see if any data was returned by this query...                             */
            '/****************************************************************************************/
            Dim bIsSubscriberPanelAvailable As Short = gSubscriberPanelCount > 0
            If bIsSubscriberPanelAvailable Then
                'do nothing
            ElseIf Is_bMsgBoxDis Then

                ' With sort item 0, the message labels the search text as an account number.
                ' Otherwise the label is the sort item text from its fourth character, so "3 -
                ' First Name" gives " First Name". Template-id sites show the text as a template
                ' id instead.
                If (cmbsort.SelectedIndex = 0) Then
                    MsgBox(I18N(107, "No data was returned by this search") & vbCr &
                        I18N(108, "Rcvr #") & ": """ & txtrcvr.Text & """" &
                        "  Accnt # :  " & txtbegin.Text &
                    vbCr & I18N(109, "Please try again!"), vbInformation, DOWNLOAD_CAPTION)
                Else
                    If g_IsTemplateID Then
                        MsgBox(I18N(107, "No data was returned by this search") & vbCr &
                         "Template Id      :      " & txtbegin.Text, MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                    Else
                        MsgBox(I18N(107, "No data was returned by this search") & vbCr &
                                I18N(108, "Rcvr #") & ": """ & txtrcvr.Text & """" &
                                "  " & cmbsort.Items.Item(cmbsort.SelectedIndex).ToString.Substring(3) & ":  " & txtbegin.Text &
                                                    vbCr & I18N(109, "Please try again!"), vbInformation, DOWNLOAD_CAPTION)
                    End If
                End If
            End If

            ' An empty sub_select_sql jumps to EXIT_FUNCTION, skipping the restore of txtrcvr,
            ' txtbegin and mRcvr_sql below. Non-empty text containing Unattended_Log switches to
            ' mode 2; anything else switches to mode 1.
            If sub_select_sql <> "" Then
                DataSubscriber.Refresh()
                If InStr(1, sub_select_sql, "Unattended_Log", vbTextCompare) > 0 Then
                    unattended_mode = 2
                Else
                    ' Normal Batch View of Subscribers
                    unattended_mode = 1
                End If
                System.Windows.Forms.Application.DoEvents()
            Else
                GoTo EXIT_FUNCTION
            End If
            txtrcvr.Text = Trim(mLastRcvr)
            txtbegin.Text = mLastBegin
            mRcvr_sql = Trim(mLastRcvr)
        End If

        ' The current text becomes the fallback restored after a later empty search.
        mLastRcvr = txtrcvr.Text
        mLastBegin = txtbegin.Text

1600:
        If gCustomer1DataControl Then
            LogTraceInfo(0, "View.exe -> frmCustomer1->cmdrefresh_click", "sql = " & my_message)
        End If

        '/****************************************************************************************/
        '/* be sure sort order in window matches what was used                                   */
        '/****************************************************************************************/
        sort_field = local_order_by.Substring(" ORDER BY".Length)
        ' Maps the ORDER BY tail back to a cmbsort item. sort_field is local_order_by minus the 9
        ' characters of " ORDER BY", keeping any leading spaces. So " ORDER BY Subscriber_status,
        ' Subscriber.last_name" gives " Subscriber_status, Subscriber.last_name", which is item 1,
        ' and the retry sort's two spaces give "  unattended_batches.Retry_Count", which is item
        ' 8. Text that matches no case leaves local_temp_array_size unchanged.
        Select Case sort_field
            Case "receiver_group, Subscriber.account_number"
                local_temp_array_size = 0
            Case "receiver_group),First(subscriber.account_number"
                local_temp_array_size = 0
            Case "receiver_group),MAX(subscriber.account_number"
                local_temp_array_size = 0
            Case "subscriber.receiver_group,account_number"
                local_temp_array_size = 0
            Case " Subscriber_status, Subscriber.receiver_group, Subscriber.account_number"
                local_temp_array_size = 0
            Case "last_name"
                local_temp_array_size = 1
            Case " Subscriber_status, Subscriber.last_name"
                local_temp_array_size = 1
            Case "subscriber.last_name"
                local_temp_array_size = 1
            Case "first_name"
                local_temp_array_size = 2
            Case "subscriber.first_name"
                local_temp_array_size = 2
            Case "zip"
                local_temp_array_size = 3

            Case "subscriber.zip"
                local_temp_array_size = 3
            Case " Subscriber_status, Subscriber.zip"
                local_temp_array_size = 3
            Case "business"
                local_temp_array_size = 4

            Case " Subscriber_status, Subscriber.business"
                local_temp_array_size = 4
            Case "subscriber.business"
                local_temp_array_size = 4
            Case "panel_phone"
                local_temp_array_size = 5
            Case "panel.panel_phone"
                local_temp_array_size = 5
            Case " panel.panel_phone"
                local_temp_array_size = 5
            Case "user_field1"
                local_temp_array_size = 6
            Case " Subscriber_status, subscriber.user_field1"
                local_temp_array_size = 6
            Case "subscriber.user_field1"
                local_temp_array_size = 6
            Case "user_field2"
                local_temp_array_size = 7
            Case "subscriber.user_field2"
                local_temp_array_size = 7
            Case " Subscriber_status, subscriber.user_field2"
                local_temp_array_size = 7
            Case "  unattended_batches.Retry_Count"
                local_temp_array_size = 8

        End Select

        ' Changing SelectedIndex raises the combo's SelectedIndexChanged event; old_index then
        ' records the synced item.
        If cmbsort.SelectedIndex <> local_temp_array_size Then
            cmbsort.SelectedIndex = local_temp_array_size
            old_index = cmbsort.SelectedIndex
        End If
        ' Mid from the fifth character drops the "n - " prefix, so "3 - Status" gives "Status".
        what = Mid(VB6.GetItemString(cmbsort, local_temp_array_size), 5)
EXIT_FUNCTION:
1700:
        ' Reached after a successful query, after a failed expiry update, after the empty-result
        ' jump and after any reported error. The statement handle and the global memory are
        ' released only when non-zero.
        If hstmt Then
            returncode = mysqlFreeStmt(hstmt, 2)
            returncode = mysqlFreeStmt(hstmt, 0)
        End If
        If rgbvalue2 Then
            returncode = GlobalUnlock(rgbvalue2)
            returncode = GlobalFree(rgbvalue2)
            rgbvalue2 = 0
        End If
        ' status_flag is recomputed here. enable_customer_controls receives True when
        ' gSubscriberPanelCount is zero, and status_flag becomes -1 when it is not.
        status_flag = 0
        If gCustomer1DataControl Then
        Else
            enable_customer_controls(gSubscriberPanelCount = 0)
            If gSubscriberPanelCount Then
                status_flag = -1
            End If
        End If
        If status_flag And tg_customer.Enabled Then
        End If
        Exit Sub

ERROR_REPORT:
        ' An error whose Erl() is 1009 is ignored, and execution resumes at the next statement.
        ' Every other error is shown with its number, text and Erl(); error 2004 outside ODBC also
        ' names the database repair program.
        If Erl() = 1009 Then
            Resume Next
        End If
        Select Case Err.Number
            Case 2004
                If Not gODBC Then
                    MsgBox(Err.Number & vbCr & ErrorToString() & Erl() & vbCr & I18N(54, "Your database file is probably corrupt") & vbCr & "You need to run DBREPAIR.EXE", MsgBoxStyle.Critical, "do_sql")
                Else
                    MsgBox(Err.Number & vbCr & ErrorToString() & Erl(), MsgBoxStyle.Critical, "do_sql")
                End If
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString() & Erl(), MsgBoxStyle.Critical, "do_sql")
        End Select
        ' Resuming at EXIT_FUNCTION clears the error and runs the normal cleanup.
        Resume EXIT_FUNCTION
        Resume

    End Sub


End Class
