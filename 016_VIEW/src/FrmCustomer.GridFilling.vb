' Turns the loaded subscriber data into the customer grid and works out which block of records the
' current page covers. SetUpCustGrid copies each row of m_dsAllSubscribers into the
' gSubscriberPanel array, then works on a copy in mdsSubscriberList. FillPanelnames and
' FillDetails add display columns to that copy, reading the array by row index, before the copy is
' bound to tg_customer and its columns are widened. DeterminePageBoundaries counts the matching
' records, moves CurrentPage according to NavClicked and publishes the first and last record
' numbers in LBoundary and UBoundary, which the grid's record-position text reads.
' filltgCustomers_dtgBrowse binds a view of dt_Customers, filtered to an account-id range when
' both range values are set.
Option Strict Off
Option Explicit On

Partial Public Class FrmCustomer
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once the grid is bound and the position text is set. Any runtime error,
    ''' including errors raised inside FillPanelnames or AdjustColumnWidth, is absorbed by the
    ''' handler below with no message. An error before the True assignment leaves the result False.
    ''' </summary>
    Private Function SetUpCustGrid() As Boolean
        ' Any runtime error jumps to Err_Renamed, so the rest of the setup is skipped. For
        ' example, a DBNull in Account_id, Retry_Count or New_Panel makes the unguarded
        ' conversions throw and leaves the grid unbound.
        On Error GoTo Err_Renamed

        Dim RowCount As Integer
        Dim i As Short
        Dim col, col1 As DataColumn
        Dim dataType As System.Type

        SetUpCustGrid = False
        RowCount = m_dsAllSubscribers.Tables(0).Rows.Count
        ' ReDim without Preserve clears every element, so fields skipped below because of DBNull
        ' keep their defaults: Nothing, 0 or DateTime.MinValue. With zero rows the array is not
        ' resized and the loop does not run.
        If RowCount > 0 Then
            ReDim gSubscriberPanel(RowCount - 1)
        End If
        ' The count stays 0 through the loop and is only set to the real row count after the grid
        ' is bound, further down.
        gSubscriberPanelCount = 0
        For i = 0 To RowCount - 1
            'START story TAAS-29256, increase size of account number field
            gSubscriberPanel(i).Account_ID = CInt(m_dsAllSubscribers.Tables(0).Rows(i).Item("Account_id"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("account_number")) Then
                gSubscriberPanel(i).account_number = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("account_number"))
            End If
            'END story TAAS-29256, increase size of account number field
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("last_name")) Then gSubscriberPanel(i).last_name = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("last_name"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("first_name")) Then gSubscriberPanel(i).First_name = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("first_name"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("zip")) Then gSubscriberPanel(i).Zip = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("zip"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("Business")) Then gSubscriberPanel(i).Business = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("Business"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("User_field1")) Then gSubscriberPanel(i).user_field1 = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("User_field1"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("User_field2")) Then gSubscriberPanel(i).user_field2 = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("User_field2"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("panel_ID")) Then gSubscriberPanel(i).panel_id = CInt(m_dsAllSubscribers.Tables(0).Rows(i).Item("panel_ID"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("Panel_Type_Rev_ID")) Then gSubscriberPanel(i).panel_type_rev_id = CInt(m_dsAllSubscribers.Tables(0).Rows(i).Item("Panel_Type_Rev_ID"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("Receiver_Group")) Then gSubscriberPanel(i).Receiver_Group = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("Receiver_Group"))
            ' A null upload, download or Date_Time leaves the field at DateTime.MinValue, which
            ' FillDetails treats as "no value" and leaves the cell untouched.
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("Last_Upload")) Then gSubscriberPanel(i).Last_Upload1 = CDate(m_dsAllSubscribers.Tables(0).Rows(i).Item("Last_Upload"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("Last_Download")) Then gSubscriberPanel(i).Last_Download1 = CDate(m_dsAllSubscribers.Tables(0).Rows(i).Item("Last_Download"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("panel_phone")) Then gSubscriberPanel(i).panel_phone = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("panel_phone"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("NetworkDeviceMACAddr")) Then gSubscriberPanel(i).MAC_address = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("NetworkDeviceMACAddr"))
            If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("Date_Time")) Then gSubscriberPanel(i).Date_Time1 = CDate(m_dsAllSubscribers.Tables(0).Rows(i).Item("Date_Time"))

            '-UNATTENDED START
            If include_Unattended_Batches <> 0 Then
                ' In this branch the query result must carry the batch columns; reading a column
                ' the table lacks raises an error and ends the setup through the handler.
                If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("Unattended_Batch_ID")) Then gSubscriberPanel(i).Unattended_Batch_ID = CInt(m_dsAllSubscribers.Tables(0).Rows(i).Item("Unattended_Batch_ID"))
                If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("Start_DateTime")) Then gSubscriberPanel(i).Start_DateTime1 = CDate(m_dsAllSubscribers.Tables(0).Rows(i).Item("Start_DateTime"))
                If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("End_DateTime")) Then gSubscriberPanel(i).End_DateTime1 = CDate(m_dsAllSubscribers.Tables(0).Rows(i).Item("End_DateTime"))
                ' Retry_Count is read without a DBNull guard, so a null here aborts the whole
                ' setup.
                gSubscriberPanel(i).retry_count = CShort(m_dsAllSubscribers.Tables(0).Rows(i).Item("Retry_Count"))
                If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("Last_Attempt_DateTime")) Then gSubscriberPanel(i).Last_Attempt_DateTime1 = CDate(m_dsAllSubscribers.Tables(0).Rows(i).Item("Last_Attempt_DateTime"))
                ' The panel's state is taken from the column named state2.
                If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("state2")) Then gSubscriberPanel(i).state = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("state2"))
                If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("users_name")) Then gSubscriberPanel(i).users_name = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("users_name"))
                If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("CommPhone")) Then gSubscriberPanel(i).Comm_Phone = CStr(m_dsAllSubscribers.Tables(0).Rows(i).Item("CommPhone"))
                If Not IsDBNull(m_dsAllSubscribers.Tables(0).Rows(i).Item("PCInitiate")) Then gSubscriberPanel(i).PC_Initiated = CShort(m_dsAllSubscribers.Tables(0).Rows(i).Item("PCInitiate"))

            ElseIf include_Unattended_Batches = 0 Then
                ' Only this branch sets New_Panel. When batches are included it stays 0, so
                ' FillDetails shows "NO", or "Failed" in template mode, for every row.
                gSubscriberPanel(i).New_Panel = CShort(m_dsAllSubscribers.Tables(0).Rows(i).Item("New_Panel"))
                '-UNATTENDED END
            End If
        Next i

        ' gSubscriberPanelCount is still 0 at this point, so intRow starts at 0 until it is
        ' reassigned after binding.
        intRow = gSubscriberPanelCount

        'UPGRADE_NOTE: Object mdsSubscriberList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mdsSubscriberList = New DataSet
        ' Copy duplicates both schema and rows, so the columns added below change only
        ' mdsSubscriberList and not m_dsAllSubscribers. The row order matches the array, which
        ' FillDetails relies on.
        mdsSubscriberList = m_dsAllSubscribers.Copy()

        ' The derived columns are added when either the receiver/account column (looked up under
        ' its I18N text) or Panel_names is missing. Both are added in the same pass.
        If Not mdsSubscriberList.Tables(0).Columns.Contains(I18N(157, "Rcvr - Acct #")) Or Not mdsSubscriberList.Tables(0).Columns.Contains("Panel_names") Then
            dataType = System.Type.GetType("System.String")
            ' The helper column exists only to supply a "-" separator to the expression below. It
            ' must be added before the expression column, because an expression that names a
            ' missing column fails when added.
            col1 = New DataColumn("Dummy", dataType)
            col = New DataColumn()
            col1.DefaultValue = "-"
            mdsSubscriberList.Tables(0).Columns.Add(col1)
            col.Caption = "Rcvr - Acct #"
            col.ColumnName = "Rcvr - Acct #"
            ' The value is computed by the DataTable itself. For example, receiver_group "R1" and
            ' account_number "  1234" give "R1-1234".
            col.Expression = "receiver_group+ Dummy + trim(account_number)"
            mdsSubscriberList.Tables(0).Columns.Add(col)
            ' FillPanelnames runs before FillDetails, and both rely on mdsSubscriberList already
            ' holding the copied rows.
            FillPanelnames()
            FillDetails()
        End If

        'UPGRADE_NOTE: Object tg_customer.DataSource may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        tg_customer.DataSource = Nothing

        ' The column setup runs while DataSource is Nothing, between clearing the old binding and
        ' attaching the new table.
        truegrid_setup_columns(tg_customer, unattended_mode, False)

        If Not mdsSubscriberList Is Nothing Then
            tg_customer.DataSource = mdsSubscriberList.Tables(0)
            ' Both counters take the bound table's row count, which equals the number of array
            ' entries filled above.
            mSubscriberPanelCount = mdsSubscriberList.Tables(0).Rows.Count
            gSubscriberPanelCount = mdsSubscriberList.Tables(0).Rows.Count
        End If
        tg_customer.ForeColor = System.Drawing.Color.Black
        intRow = gSubscriberPanelCount
        If tg_customer.Rows.Count > 0 Then
            If tg_customer.SelectedRows.Count > 0 Then
                ' The current row's 0-based index is offset by LBoundary from
                ' DeterminePageBoundaries. For example, with PAGE_SIZE 50 on page 2, LBoundary is
                ' 51, so the first row reads "Record 51 of 100".
                txtRecordPos.Text = I18N(260, "Record ") & CStr(tg_customer.CurrentRow.Index + LBoundary) & I18N(261, " of ") & CStr(UBoundary)
                txtLastCommunication.Text = unattended_status_msg()
            End If
        End If
        SetUpCustGrid = True

        ' This runs after binding so preferred widths reflect the displayed cells, and after the
        ' result is set, so an error here still returns True.
        AdjustColumnWidth()

Exit_Renamed:
        Exit Function
Err_Renamed:
        GoTo Exit_Renamed
    End Function

    ''' <summary>
    ''' Turns off automatic sizing, then widens each column to its preferred width for the rows
    ''' currently on screen. A column is only ever widened, never narrowed, so repeated calls never
    ''' shrink a column a user dragged wider.
    ''' </summary>
    Private Sub AdjustColumnWidth()
        Dim Column As DataGridViewColumn
        tg_customer.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        For Each Column In tg_customer.Columns
            ' The True argument measures at a fixed row height, so the preferred width is based on
            ' the cell text alone.
            If Column.GetPreferredWidth(DataGridViewAutoSizeColumnMode.DisplayedCells, True) > Column.Width Then
                Column.Width = Column.GetPreferredWidth(DataGridViewAutoSizeColumnMode.DisplayedCells, True)
            End If
        Next Column
    End Sub
    ''' <summary>
    ''' Adds a Panel_names text column to the copied table and fills it from PanelNameUsed, keyed by
    ''' each row's panel_type_rev_id as a string. Any blank or whitespace-only name becomes
    ''' "DISABLED".
    ''' </summary>
    Private Sub FillPanelnames()

        Dim newcol2 As DataColumn
        Dim i As Integer
        Dim panel_type_rev_id_temp As String
        Dim z As System.Type

        z = System.Type.GetType("System.String")
        newcol2 = New DataColumn("Panel_names", z)
        newcol2.DefaultValue = "DISABLED"
        newcol2.ColumnName = "Panel_names"
        mdsSubscriberList.Tables(0).Columns.Add(newcol2)

        For i = 0 To mdsSubscriberList.Tables(0).Rows.Count - 1
            ' A DBNull panel_type_rev_id fails CStr. This method has no handler, so the error
            ' reaches SetUpCustGrid's On Error handler and the grid setup stops.
            panel_type_rev_id_temp = CStr(mdsSubscriberList.Tables(0).Rows(i).Item("panel_type_rev_id"))
            mdsSubscriberList.Tables(0).Rows(i).Item("Panel_names") = PanelNameUsed(panel_type_rev_id_temp)
            If Trim(CStr(mdsSubscriberList.Tables(0).Rows(i).Item("Panel_names"))) = "" Then
                mdsSubscriberList.Tables(0).Rows(i).Item("Panel_names") = "DISABLED"
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Adds four text columns, each defaulting to "DISABLED", and fills them per row from
    ''' gSubscriberPanel at the same index. It also rewrites the existing date columns with local
    ''' times. If an error occurs, the message is shown and the rows not yet processed keep their
    ''' current values.
    ''' </summary>
    Private Sub FillDetails()
        Dim i As Integer
        Dim newcol As DataColumn
        Dim accountcreated As String
        Dim communication_mode As String
        Dim communication_time_temp As DateTime

        Dim dataType As System.Type

        Try
            dataType = System.Type.GetType("System.String")

            newcol = New DataColumn("Account_Created", dataType)
            newcol.DefaultValue = "DISABLED"
            newcol.ColumnName = "Account_Created"
            mdsSubscriberList.Tables(0).Columns.Add(newcol)

            newcol = New DataColumn("Communication_Mode", dataType)
            newcol.DefaultValue = "DISABLED"
            newcol.ColumnName = "Communication_Mode"
            mdsSubscriberList.Tables(0).Columns.Add(newcol)

            newcol = New DataColumn("Start_Date_Time", dataType)
            newcol.DefaultValue = "DISABLED"
            newcol.ColumnName = "Start_Date_Time"
            mdsSubscriberList.Tables(0).Columns.Add(newcol)

            newcol = New DataColumn("End_Date_Time", dataType)
            newcol.DefaultValue = "DISABLED"
            newcol.ColumnName = "End_Date_Time"
            mdsSubscriberList.Tables(0).Columns.Add(newcol)

            communication_mode = ""
            For i = 0 To mdsSubscriberList.Tables(0).Rows.Count - 1
                ' New_Panel nonzero means "YES", or "Finished" when g_IsTemplateID is True; zero
                ' means "NO", or "Failed" in template mode.
                If gSubscriberPanel(i).New_Panel <> 0 Then
                    If g_IsTemplateID = True Then
                        accountcreated = "Finished"
                    Else
                        accountcreated = "YES"
                    End If
                Else
                    If g_IsTemplateID = True Then
                        accountcreated = "Failed"
                    Else
                        accountcreated = "NO"
                    End If
                End If
                ' "TCP/IP" is chosen only when the trimmed Comm_Phone is exactly "-" and
                ' PC_Initiated is nonzero. Every other combination, including an empty phone,
                ' gives "Dial up".
                If Trim(gSubscriberPanel(i).Comm_Phone) = "-" And Trim(gSubscriberPanel(i).Comm_Phone) <> vbNullString And gSubscriberPanel(i).PC_Initiated <> 0 Then
                    communication_mode = "TCP/IP"
                Else
                    communication_mode = "Dial up"
                End If
                mdsSubscriberList.Tables(0).Rows(i).Item("Account_Created") = accountcreated
                mdsSubscriberList.Tables(0).Rows(i).Item("Communication_Mode") = communication_mode
                ' The temporary value is reset for each row, and each branch below overwrites it
                ' before use, so no date carries over from the previous row.
                communication_time_temp = New Date
                ' Start and end times use the same DateTime.MinValue check as below, so a missing
                ' time keeps the "DISABLED" default. The target columns are String, so each
                ' cell holds the converted date as text.
                If gSubscriberPanel(i).Start_DateTime1.CompareTo(DateTime.MinValue) <> 0 Then
                    communication_time_temp = gSubscriberPanel(i).Start_DateTime1
                    mdsSubscriberList.Tables(0).Rows(i).Item("Start_Date_Time") = communication_time_temp.ToLocalTime
                End If
                If gSubscriberPanel(i).End_DateTime1.CompareTo(DateTime.MinValue) <> 0 Then
                    communication_time_temp = gSubscriberPanel(i).End_DateTime1
                    mdsSubscriberList.Tables(0).Rows(i).Item("End_Date_Time") = communication_time_temp.ToLocalTime
                End If

                ' These columns come from the source query, so ToLocalTime's result is stored in
                ' that column's own type. A Date with unspecified kind is treated as UTC, so a
                ' stored 12:00 becomes 12:00 plus the local offset. When batches are not included,
                ' Last_Attempt_DateTime1 stays at MinValue, so this write is skipped.
                If gSubscriberPanel(i).Last_Attempt_DateTime1.CompareTo(DateTime.MinValue) <> 0 Then
                    communication_time_temp = gSubscriberPanel(i).Last_Attempt_DateTime1
                    mdsSubscriberList.Tables(0).Rows(i).Item("Last_Attempt_DateTime") = communication_time_temp.ToLocalTime
                End If
                If gSubscriberPanel(i).Last_Upload1.CompareTo(DateTime.MinValue) <> 0 Then
                    communication_time_temp = gSubscriberPanel(i).Last_Upload1
                    mdsSubscriberList.Tables(0).Rows(i).Item("Last_Upload") = communication_time_temp.ToLocalTime
                End If
                If gSubscriberPanel(i).Last_Download1.CompareTo(DateTime.MinValue) <> 0 Then
                    communication_time_temp = gSubscriberPanel(i).Last_Download1
                    mdsSubscriberList.Tables(0).Rows(i).Item("Last_Download") = communication_time_temp.ToLocalTime
                End If
                If gSubscriberPanel(i).Date_Time1.CompareTo(DateTime.MinValue) <> 0 Then
                    communication_time_temp = gSubscriberPanel(i).Date_Time1
                    mdsSubscriberList.Tables(0).Rows(i).Item("Date_Time") = communication_time_temp.ToLocalTime
                End If
            Next i
        Catch caughtError As Exception
            MessageBox.Show(caughtError.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Shows the wait cursor while the grid is rebound to a fresh DataView of dt_Customers. The
    ''' Finally block restores the cursor even if the view or filter throws.
    ''' </summary>
    Private Sub filltgCustomers_dtgBrowse(ByVal dtsTableData As DataSet)
        Dim dvDownload As DataView
        Dim SetFilter As String
        Try
            Me.Cursor = Cursors.WaitCursor
            'UPGRADE_NOTE: Object dvDownload may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            dvDownload = New DataView(dt_Customers)

            ' The filter is applied only when both range values are set. The values are spliced
            ' into the expression as text and the range is inclusive: RecordID2 "10" and RecordID1
            ' "20" give "Account_id >= 10 and Account_id <= 20".
            If RecordID2 <> "" And RecordID1 <> "" Then
                SetFilter = "Account_id >= " & RecordID2 & " and Account_id <= " & RecordID1
                dvDownload.RowFilter = SetFilter
            End If

            'UPGRADE_NOTE: Object tg_customer.DataSource may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            tg_customer.DataSource = Nothing
            tg_customer.DataSource = dvDownload

        Catch caughtError As Exception
            MessageBox.Show(caughtError.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs a count query built from Strquery_Count and derives the page count from it. It then
    ''' moves CurrentPage according to NavClicked and computes the first and last record numbers of
    ''' that page. If the count query returns Nothing, it goes straight to the exit block with all
    ''' values at 0.
    ''' </summary>
    Private Sub DeterminePageBoundaries()
        Dim MinRecno As Integer
        Dim MaxRecno As Integer
        Dim MaxPageNo As Integer

        Dim dss As DataSet
        Dim strcustomerCmd As String
        dss = New DataSet
        strcustomerCmd = "Select Count(*) " & Strquery_Count
        dss = GetDownloadRecords1(strcustomerCmd)
        If dss Is Nothing Then
            GoTo Exit_Renamed
        End If

        Dim MaxRows As Integer
        ' The count is the first cell of the first row and is converted implicitly, which Option
        ' Strict Off allows.
        MaxRows = dss.Tables(0).Rows(0).Item(0)
        MinRecno = 0
        MaxRecno = 0
        MaxPageNo = 0
        Try
            ' This is the page count rounded up. For example, with PAGE_SIZE 50: 120 rows give 120
            ' \ 50 + 1 = 3 pages, 100 rows give 2 pages, 30 rows give 1 page, and 0 rows skip to
            ' the exit.
            If PAGE_SIZE < MaxRows Then
                If MaxRows Mod PAGE_SIZE > 0 Then
                    MaxPageNo = MaxRows \ PAGE_SIZE + 1
                Else
                    MaxPageNo = CInt(MaxRows / PAGE_SIZE)
                End If
            ElseIf MaxRows >= 1 Then
                MaxPageNo = 1
            Else
                GoTo Exit_Renamed  'There are no records at all so exit the function
            End If
            Select Case NavClicked
                Case "FirstRec"
                    CurrentPage = 1
                    ' The first record on a page is PAGE_SIZE × page − PAGE_SIZE + 1, so page 3
                    ' with PAGE_SIZE 50 starts at record 101.
                    MinRecno = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                    If PAGE_SIZE < MaxRows Then
                        MaxRecno = PAGE_SIZE * CurrentPage
                    Else
                        MaxRecno = MaxRows
                    End If
                Case "LastRec"
                    ' The last page always ends at MaxRows, so 120 rows with PAGE_SIZE 50 give
                    ' records 101 to 120.
                    CurrentPage = MaxPageNo
                    MinRecno = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                    MaxRecno = MaxRows
                Case "NextRec"
                    ' The page only advances while below the last page, so repeated clicks stay on
                    ' the final page.
                    If CurrentPage <> MaxPageNo Then
                        CurrentPage = CurrentPage + 1
                    End If
                    MinRecno = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                    If CurrentPage = MaxPageNo Then
                        MaxRecno = MaxRows
                    Else
                        MaxRecno = PAGE_SIZE * CurrentPage
                    End If
                Case "PreviousRec"
                    ' The page only moves back while above page 1, so the record range never
                    ' starts below record 1.
                    If Not CurrentPage = 1 Then
                        CurrentPage = CurrentPage - 1
                    End If
                    MinRecno = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                    If PAGE_SIZE < MaxRows Then
                        MaxRecno = PAGE_SIZE * CurrentPage
                    Else
                        MaxRecno = MaxRows
                    End If
                Case "Go"
                    If IsNumeric(txtPageNumber.Text) Then
                        ' Input at or above 32768 is rejected before CShort, which cannot hold it,
                        ' and page 1 is shown instead. CShort rounds fractional input, so "2.5"
                        ' becomes page 2.
                        If CDbl(txtPageNumber.Text) >= 32768 Then
                            MsgBox(INVALID_PAGE_DISPLAY_FIRST, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                            txtPageNumber.Text = ""
                            txtPageNumber.Focus()
                            CurrentPage = 1
                        Else
                            CurrentPage = CShort(txtPageNumber.Text)
                        End If
                    Else
                        MsgBox(INVALID_PAGE_DISPLAY_FIRST, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        txtPageNumber.Text = ""
                        txtPageNumber.Focus()
                        CurrentPage = 1
                    End If
                    ' The typed page is clamped to the range 1 to MaxPageNo, with a message in
                    ' either direction. For example, "9" with 3 pages shows page 3.
                    If CurrentPage > MaxPageNo Then
                        CurrentPage = MaxPageNo
                        MsgBox(INVALID_PAGE_DISPLAY_LAST, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        txtPageNumber.Text = ""
                        txtPageNumber.Focus()
                    ElseIf CurrentPage < 1 Then
                        CurrentPage = 1
                        MsgBox(INVALID_PAGE_DISPLAY_FIRST, MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        txtPageNumber.Text = ""
                        txtPageNumber.Focus()
                    End If
                    MinRecno = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                    If PAGE_SIZE < MaxRows And CurrentPage <> MaxPageNo Then
                        MaxRecno = PAGE_SIZE * CurrentPage
                    Else
                        MaxRecno = MaxRows
                    End If
                Case Else
                    ' Any other NavClicked value keeps the current page and only recomputes its
                    ' record range, ending at MaxRows on the last page.
                    MinRecno = (PAGE_SIZE * CurrentPage) - (PAGE_SIZE - 1)
                    If PAGE_SIZE < MaxRows And CurrentPage <> MaxPageNo Then
                        MaxRecno = PAGE_SIZE * CurrentPage
                    Else
                        MaxRecno = MaxRows
                    End If
            End Select

        Catch caughtError As Exception
            MessageBox.Show(caughtError.Message)
        End Try

Exit_Renamed:
        ' This block is reached both after normal paging and by the GoTo exits. In the GoTo cases
        ' every value is still 0, so the navigation controls are hidden.
        g_nMaxPageNo = MaxPageNo
        LBoundary = MinRecno
        UBoundary = MaxRecno
        ' With more than one page, buttons 0 and 1 are enabled only when past page 1, and buttons
        ' 2 and 3 only when before the last page. For example, page 1 of 3 disables 0 and 1 and
        ' enables 2 and 3, while page 3 of 3 does the reverse.
        If g_nMaxPageNo > 1 Then
            _cmdPrevPage_0.Visible = True
            _cmdPrevPage_1.Visible = True
            _cmdPrevPage_2.Visible = True
            _cmdPrevPage_3.Visible = True
            _cmdPrevPage_4.Visible = True
            txtPageNumber.Visible = True
            lblRecords.Visible = True
            If CurrentPage <= 1 Then
                _cmdPrevPage_0.Enabled = False
            End If
            _cmdPrevPage_1.Enabled = False
            If CurrentPage < g_nMaxPageNo And CurrentPage > 1 Then
                _cmdPrevPage_0.Enabled = True
                _cmdPrevPage_1.Enabled = True
                _cmdPrevPage_2.Enabled = True
                _cmdPrevPage_3.Enabled = True
            ElseIf CurrentPage >= g_nMaxPageNo Then
                _cmdPrevPage_2.Enabled = False
                _cmdPrevPage_3.Enabled = False
                If CurrentPage > 1 Then
                    _cmdPrevPage_0.Enabled = True
                    _cmdPrevPage_1.Enabled = True
                End If
            ElseIf CurrentPage <= 1 Then
                _cmdPrevPage_0.Enabled = False
                _cmdPrevPage_1.Enabled = False
                If CurrentPage < g_nMaxPageNo Then
                    _cmdPrevPage_2.Enabled = True
                    _cmdPrevPage_3.Enabled = True
                End If
            End If
            lblRecords.Text = "Page " & CStr(CurrentPage) & " Of " & CStr(g_nMaxPageNo)
        Else
            _cmdPrevPage_0.Visible = False
            _cmdPrevPage_1.Visible = False
            _cmdPrevPage_2.Visible = False
            _cmdPrevPage_3.Visible = False
            _cmdPrevPage_4.Visible = False
            txtPageNumber.Visible = False
            lblRecords.Visible = False
        End If
    End Sub
End Class
