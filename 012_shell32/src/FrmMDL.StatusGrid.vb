' Fills the status grid with one page of at most 500 unattended job groups. The rows come from a
' query over GroupName joined to Unattended_Groups, or to unattended_batches when the
' reactivation-template state 11 is chosen. Displaystatusgrid builds the SQL from the status
' combo, the two date pickers and the name box, using ODBC or Jet date literals depending on
' gODBC. It derives a count query from that SQL to work out the page total and set the paging
' buttons. Then it copies rows from lngStartNumSt into the form-level mtstatus array, adding
' per-group counts from extra queries, and binds the result through CreateDataSet_Status. Paging
' depends on form state that other members share: intGoNextLastSt, lngStartNumSt, lngEndNumSt,
' lngTotalPagesSt and txtPageNumberMDll.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class FrmMDL
    Inherits System.Windows.Forms.Form
#Region "DISPLAY STATUS GRID"

    Public Sub Displaystatusgrid(ByRef Index As Short)
        'Index: 0 = Apply Filtering to data, 1 = View All
        On Error GoTo E
        ' DBSUBOBJECT runs every query in this method through GetMDLJobNamesQry, which hands back
        ' an ADODB recordset.
        Dim Account_id() As Integer,
        Call_Start_Day() As Integer,
        Mdl_ack_id() As Integer,
        Batch_id() As Integer,
        M_UG_ID() As Integer,
        Submit_Time() As GLOBAL_Renamed.TIMESTAMP_STRUCT,
        Start_Time() As GLOBAL_Renamed.TIMESTAMP_STRUCT,
        End_Time() As GLOBAL_Renamed.TIMESTAMP_STRUCT,
        need_day As Integer,
        batch_id_string_array() As GLOBAL_Renamed.StrBuffer,
        status_code As Short,
        i_status As Integer,
        i_Position As Integer,
        octet As String,
        DBSUBOBJECT As New DBPanelServerDNET.DBSubscriber


        ' These Field objects are taken from the recordset once; ADO fields report the current
        ' row, so the loop reads them after each MoveNext without looking columns up by name
        ' again.
        Dim GROUPNAMES As ADODB.Field
        Dim GROUP_ID As ADODB.Field
        Dim F_USER_GROUP_ID As ADODB.Field
        Dim FSUBMITDATE As ADODB.Field
        Dim FSTARTDATE As ADODB.Field
        Dim FENDDATE As ADODB.Field
        Dim FDATECREATED As ADODB.Field
        Dim FRETRY_COUNT As ADODB.Field
        Dim fSTATE As ADODB.Field


        Dim rs As ADODB.Recordset
        Dim rs_PC As ADODB.Recordset
        Dim rs_PC1 As ADODB.Recordset
        Dim Strsql As String
        Dim Strsql_PC As String
        Dim Y As Integer
        Dim K As Short
        Dim ABC As Short
        Dim StartDate As Object
        Dim EndDate As Object
        Dim state1 As Short
        Dim count As Integer
        Dim records_per_pg As Integer
        Dim lngStartNum As Integer
        Dim lngEndnum As Integer
        Dim strpstcount As String
        Dim strcurrpagecount As String
        Dim lstitmcnt As Integer
        Dim lngerr As Integer
        Dim WorkingPageSt As Short


        ReDim Account_id(255)
        ReDim Batch_id(255)
        ReDim Call_Start_Day(255)
        ReDim Submit_Time(255)
        ReDim Start_Time(255)
        ReDim End_Time(255)
        ReDim M_UG_ID(255)
        ReDim batch_id_string_array(255)
        ReDim Mdl_ack_id(255)


        Dim panelCount As ADODB.Field
        Dim individualCount As ADODB.Field

        ' XS holds the single wildcard character that is appended to the group-name filter in the
        ' LIKE clause.
        Dim XS As New VB6.FixedLengthString(1)

        If GLOBAL_Renamed.gODBC Then
            XS.Value = "%"
            octet = "%" 'Issues #835 & #836
        Else
            XS.Value = "*"
        End If

        ' Whatever the back end, XS ends up as "%", so the name filter is a prefix match: typing
        ' "Week" matches every group name that begins with "Week".
        XS.Value = "%"

        ' IsDBNull checks on these two values decide which date bounds are appended further down.
        StartDate = System.DBNull.Value
        EndDate = System.DBNull.Value
        StartDate = CType(_CSDate_1.Value, Object)
        EndDate = CType(_CSDate_0.Value, Object)

        ' At combo position 4 the date order is not checked. Otherwise a start later than the end
        ' resets the pickers to seven days either side of now and exits without querying. For
        ' example, a start on the 10th and an end on the 3rd shows the message and leaves the grid
        ' unchanged.
        If cmbBatchStatus1.SelectedIndex <> 4 Then
            If (Not IsDBNull(StartDate) Or Not IsDBNull(EndDate)) And StartDate > EndDate Then
                MsgBox(I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                _CSDate_1.Value = Now.AddDays(-7)
                _CSDate_0.Value = Now.AddDays(7)
                EndDate = _CSDate_0.Value
                StartDate = _CSDate_1.Value
                Exit Sub
            End If
        End If

        ' state1 is the item data of the selected entry, not its position. It picks the state
        ' filter below; 12, 15, -2, 13, 14 and 11 are special selections rather than single
        ' states.
        state1 = CShort(VB6.GetItemData(cmbBatchStatus1, cmbBatchStatus1.SelectedIndex))

        'Batch processing
        If GLOBAL_Renamed.gODBC = False Then

            ' Jet's choose is 1-based, hence State+1: state 0 picks 'Pending' and state 3 picks
            ' 'Finished'. The WHERE clause already exists, so every later filter is appended with
            ' AND.
            Strsql = "SELECT  groupname.groupname,Unattended_Groups.Unattended_GroupID,Unattended_Groups.Group_ID," & vbCrLf & _
                   " Unattended_Groups.Submit_DateTime,Unattended_Groups.Start_DateTime,Unattended_Groups.End_DateTime," & vbCrLf & _
                   " Unattended_Groups.Retry_Count, Unattended_Groups.State, choose(Unattended_Groups.State+1, 'Pending', 'ReScheduling', 'Processing', 'Finished', 'Failed', 'Priority', 'Finished with Info', 'Callback', 'Expired', 'Retry','Under Scheduling') as state2 FROM GroupName INNER JOIN Unattended_groups ON GroupName.group_id = Unattended_groups.Group_ID" & vbCrLf & _
                   " where groupname.status=1"
        Else
            ' The ODBC form spells out state2 with CASE. A State with no WHEN branch, such as 10
            ' or 11, gives Null for state2.
            Strsql = "SELECT  groupname.groupname ,Unattended_Groups.Unattended_GroupID,Unattended_Groups.Group_ID,Unattended_Groups.Submit_DateTime,Unattended_Groups.Start_DateTime,Unattended_Groups.End_DateTime,Unattended_Groups.Retry_Count" & vbCrLf & _
                     " , Unattended_Groups.State, 'state2' = case when Unattended_Groups.State = 0  then 'Pending' when Unattended_Groups.State = 1  then 'ReScheduling' when Unattended_Groups.State = 2  then 'Processing' when Unattended_Groups.State = 3 " & vbCrLf & _
                     " then 'Finished' when Unattended_Groups.State = 4 then 'Failed' when Unattended_Groups.State = 5  then 'Priority' when Unattended_Groups.State = 6  then 'Finished with Info' when Unattended_Groups.State = 7  then 'Callback' when Unattended_Groups.State = 8  then 'Expired' when Unattended_Groups.State = 9  then 'Retry' when Unattended_Groups.State = 12  then 'Under Scheduling' end FROM GroupName INNER JOIN Unattended_groups ON GroupName.group_id = Unattended_groups.Group_ID" & vbCrLf & _
                     " where groupname.status=1"

        End If


        If state1 = 12 Then     ' All Jobs selected

            ' All Jobs uses an overlap test: a group is kept when it starts before EndDate and
            ' ends after StartDate. With a window from the 1st to the 7th, a group running from
            ' the 6th to the 9th is kept.
            Strsql = Strsql & " and Unattended_Groups.state IN (0,1,2,3,4,5,6,7,8,9,12)"
            If Not IsDBNull(EndDate) Then
                Strsql = Strsql & " AND Unattended_groups.Start_DateTime "
                If GLOBAL_Renamed.gODBC Then
                    Strsql = Strsql & " < " & UTILITY.ODBC_DateToSQL(EndDate)
                Else
                    Strsql = Strsql & " < " & UTILITY.JET_DateToSQL(EndDate)
                End If
            End If
            If Not IsDBNull(StartDate) Then
                Strsql = Strsql & " AND Unattended_groups.End_DateTime "
                If GLOBAL_Renamed.gODBC Then
                    Strsql = Strsql & " > " & UTILITY.ODBC_DateToSQL(StartDate)
                Else
                    Strsql = Strsql & " > " & UTILITY.JET_DateToSQL(CObj(StartDate))
                End If
            End If


            'UPDATE/MODIFY SQL DEPENDING UPON
            'SELECTION FROM STATE COMBOBOX
        ElseIf state1 = 15 Then     ' Future Jobs selected
            ' Future Jobs uses the same overlap test as All Jobs, limited to states that are not
            ' finished, failed or expired.
            Strsql = Strsql & " and Unattended_Groups.state  IN (0,1,2,5,7,9,12)"
            If Not IsDBNull(EndDate) Then
                Strsql = Strsql & " AND Unattended_groups.Start_DateTime "
                If GLOBAL_Renamed.gODBC Then

                    Strsql = Strsql & " < " & UTILITY.ODBC_DateToSQL(EndDate)
                Else
                    Strsql = Strsql & " < " & UTILITY.JET_DateToSQL(EndDate)
                End If
            End If
            If Not IsDBNull(StartDate) Then
                Strsql = Strsql & " AND Unattended_groups.End_DateTime "
                If GLOBAL_Renamed.gODBC Then

                    Strsql = Strsql & " > " & UTILITY.ODBC_DateToSQL(StartDate)
                Else
                    Strsql = Strsql & " > " & UTILITY.JET_DateToSQL(StartDate)
                End If
            End If
        ElseIf state1 = -2 Then    ' Late Jobs selected
            ' Late Jobs ignores the pickers. It keeps waiting states whose End_DateTime is already
            ' earlier than the current time.
            Strsql = Strsql & " and Unattended_Groups.state  IN (0,5,9,12)"
            Strsql = Strsql & " AND (Unattended_groups.End_DateTime < " ' Stop date only
            If GLOBAL_Renamed.gODBC Then
                Strsql = Strsql & UTILITY.ODBC_DateToSQL(Now)
            Else
                Strsql = Strsql & UTILITY.JET_DateToSQL(CObj(Now.ToOADate))
            End If
            Strsql = Strsql & ")"
        Else
            ' State 3 also takes state 6, and state 4 also takes state 8; by the state2 names
            ' these are the finished and the failed or expired groups.
            If state1 = 3 Then

                Strsql = Strsql & "and Unattended_Groups.state  IN (3,6)"

            ElseIf state1 = 14 Or state1 = 13 Then

                Strsql = Strsql & "and Unattended_Groups.state  IN (0,5,9,12)" 'state values has been change from-5,0,9 on 03-23-2011
                ' Both 13 and 14 select the waiting states. 14 adds PC_Initiated = 0, while 13
                ' adds PC_Initiated = 1 only when gODBC is set.
                If state1 = 14 Then
                    Strsql = Strsql & " AND Unattended_Groups.PC_Initiated = 0"
                ElseIf gODBC Then
                    Strsql = Strsql & " AND Unattended_Groups.PC_Initiated = 1"
                End If

            ElseIf state1 = 4 Then
                Strsql = Strsql & "and Unattended_Groups.state in (4, 8) "
            Else
                ' Any other code filters on exactly that state value.
                Strsql = Strsql & " AND Unattended_Groups.state = " & state1
            End If

            If Not IsDBNull(StartDate) Or Not IsDBNull(EndDate) Then
                ' For states 2, 3, 4 and 6 the window is containment rather than overlap. With
                ' both dates set, the group must start on or after StartDate and end on or before
                ' EndDate, so a run from the 6th to the 9th is dropped from a window that ends on
                ' the 7th.
                If state1 = 2 Or state1 = 3 Or state1 = 4 Or state1 = 6 Then
                    'Changed condition for starting date and ending date for finished jobs & all jobs for MDL
                    Strsql = Strsql & " AND ((Unattended_groups.start_DateTime"
                    If Not IsDBNull(StartDate) Then
                        If GLOBAL_Renamed.gODBC Then
                            Strsql = Strsql & " >= "
                            Strsql = Strsql & UTILITY.ODBC_DateToSQL(StartDate)
                        Else
                            Strsql = Strsql & " >= "
                            Strsql = Strsql & UTILITY.JET_DateToSQL(CObj(StartDate))

                        End If
                    End If
                    Strsql = Strsql & " AND end_datetime"
                    If Not IsDBNull(EndDate) Then
                        If GLOBAL_Renamed.gODBC Then
                            Strsql = Strsql & " <= "
                            Strsql = Strsql & UTILITY.ODBC_DateToSQL(EndDate)
                        Else
                            Strsql = Strsql & " <= "
                            Strsql = Strsql & UTILITY.JET_DateToSQL(CObj(EndDate))
                        End If
                    End If

                    Strsql = Strsql & "))"
                Else
                    ' For the remaining states each bound is applied on its own, so a group can
                    ' match on its start date alone when only StartDate is set.
                    If Not IsDBNull(StartDate) Then
                        Strsql = Strsql & " AND Unattended_groups.Start_DateTime "
                        If GLOBAL_Renamed.gODBC Then
                            Strsql = Strsql & " >= "
                            Strsql = Strsql & UTILITY.ODBC_DateToSQL(StartDate)
                        Else
                            Strsql = Strsql & " >= "
                            Strsql = Strsql & UTILITY.JET_DateToSQL(CObj(StartDate))

                        End If
                    End If
                    If Not IsDBNull(EndDate) Then
                        Strsql = Strsql & " AND Unattended_groups.End_DateTime "
                        If GLOBAL_Renamed.gODBC Then
                            Strsql = Strsql & " <= "
                            Strsql = Strsql & UTILITY.ODBC_DateToSQL(EndDate)
                        Else
                            Strsql = Strsql & " <= "
                            Strsql = Strsql & UTILITY.JET_DateToSQL(CObj(EndDate))
                        End If
                    End If
                End If
            End If
        End If

        If Index = 0 Then
            If Trim(txtstatus.Text) <> "" Then
                ' Single quotes are doubled so that a group name containing an apostrophe stays
                ' inside the SQL literal.
                Strsql = Strsql & " AND Groupname.Groupname like '" & Replace(Trim(txtstatus.Text), "'", "''") & XS.Value & "'"
            End If

        End If

        If Index = 1 Then
            ' View All empties the name box, so a later refresh that reads it does not bring the
            ' old filter back.
            txtstatus.Text = ""
        End If

        'UPDATE/MODIFY SQL FOR REACTIVATION TEMPLATE
        '***************************************

        If state1 = 11 Then
            ' The reactivation template replaces the whole query built above, dropping the state
            ' and date clauses. It lists the distinct groups that have state-11 batches not
            ' attached to any unattended group and whose subscribers are active. The name filter
            ' is then applied again.
            If GLOBAL_Renamed.gODBC Then
                Strsql = "select distinct(groupname.groupname),unattended_batches.state,unattended_batches.group_id"
                Strsql = Strsql & " FROM (groupname INNER JOIN unattended_batches ON groupname.group_id = unattended_batches.Group_ID)"
                Strsql = Strsql & " INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                Strsql = Strsql & " WHERE ((unattended_batches.State=11) AND (unattended_batches.unattended_Group_ID=0 Or unattended_batches.unattended_Group_ID Is Null) AND (Subscriber.Subscriber_status=1)and groupname.status=1) " ' Remove inactive subscribers and templates
            Else
                Strsql = " SELECT DISTINCT (groupname.groupname) , unattended_batches.State, unattended_batches.Group_ID "
                Strsql = Strsql & " FROM (groupname INNER JOIN unattended_batches ON groupname.group_id = unattended_batches.Group_ID) "
                Strsql = Strsql & " INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                Strsql = Strsql & " WHERE ((unattended_batches.State=11) AND (unattended_batches.unattended_Group_ID=0 Or "
                Strsql = Strsql & " unattended_batches.unattended_Group_ID Is Null) AND (Subscriber.Subscriber_status=1) and groupname.status=1) "
                'Remove inactive subscribers and templates
            End If

            If Index = 0 Then
                If Trim(txtstatus.Text) <> "" Then
                    Strsql = Strsql & " AND Groupname.Groupname like '" & Replace(Trim(txtstatus.Text), "'", "''") & XS.Value & "'"
                End If
            End If

            If Index = 1 Then
                txtstatus.Text = ""
            End If
        End If

        '***************************************

        For ABC = 1 To Len(Strsql)
            ' The scan stops at the first " FROM " so the count query can reuse the FROM and WHERE
            ' part unchanged. ABC then marks the start of that tail.
            If Mid(Strsql, ABC, 6) = " FROM " Then
                Exit For
            End If
        Next

        ' sqlcount is a form-level string that counts the same rows the main query returns. For
        ' state 11 the DISTINCT matters: ODBC counts distinct names, while Jet wraps the distinct
        ' list in an IN subquery over GroupName.
        sqlcount = "select Count(*) as abc " & Mid(Strsql, ABC)
        If state1 = 11 Then
            If GLOBAL_Renamed.gODBC Then
                sqlcount = "select Count(DISTINCT(GROUPNAME)) as abc " & Mid(Strsql, ABC)
            Else
                sqlcount = "SELECT COUNT(GROUPNAME) AS abc FROM GROUPNAME WHERE GROUPNAME IN ("
                sqlcount = sqlcount & "select distinct(groupname.groupname)" & Mid(Strsql, ABC) & ")"

            End If
        End If

        ' The page counters are reset here so that values from the previous search cannot leak
        ' into this one.
        lngPageNost = 0
        lngModPageSt = 0
        Records_CountSt = 0

        ' Navigation codes 1 to 4 come from the paging buttons. Codes 3 and 4 also check the typed
        ' page number against the new total.
        If intGoNextLastSt = 4 Or intGoNextLastSt = 3 Or intGoNextLastSt = 2 Or intGoNextLastSt = 1 Then
            If (GLOBAL_Renamed.gODBC = 0) Or (GLOBAL_Renamed.gODBC = 1) Then
                rs = DBSUBOBJECT.GetMDLJobNamesQry(sqlcount)
                'Total count for message should display no of records after the filter criteria
                'that is done not the total count of the group/batch records...
                Records_CountSt = rs.Fields("abc").Value
                If intGoNextLastSt = 1 Or intGoNextLastSt = 2 Then

                ElseIf intGoNextLastSt = 3 Then
                    If Records_CountSt = 0 Then
                        MsgBox("There are no records in this Criteria.", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        rs.Close()
                        Exit Sub
                    ElseIf Records_CountSt > 0 Then
                        ' The page total is a ceiling over 500 rows. For 1203 rows, 1203 Mod 500 =
                        ' 203 becomes 1 and Fix(1203/500) = 2, giving 3 pages. For 1000 rows the
                        ' remainder is 0, giving 2 pages.
                        lngModst = Records_CountSt Mod 500
                        If lngModst > 0 Then
                            lngModst = 1
                        End If
                        lngPageNost = VB.Fix(Records_CountSt / 500)
                        lngTotalPagesSt = lngPageNost + lngModst
                    End If
                    ' A page number outside 1 to the total exits before the main query runs, so
                    ' the grid keeps showing the previous page while the page controls are locked.
                    If (Val(txtPageNumberMDll.Text) > lngTotalPagesSt) Or (Val(txtPageNumberMDll.Text) <= 0) Then
                        MsgBox(I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        cmdGoMDll.Enabled = False
                        txtPageNumberMDll.Enabled = False
                        cmdPreviousMDll.Enabled = False
                        cmdNextMDll.Enabled = False
                        cmdFirstMDll.Enabled = False
                        cmdLastMDll.Enabled = False
                        txtPageNumberMDll.Text = ""
                        txtPageNumberMDll.Focus()
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        rs.Close()
                        Exit Sub
                    End If
                ElseIf intGoNextLastSt = 4 Then
                    If Records_CountSt = 0 Then
                        MsgBox(I18N(257, "There are no records in this Criteria"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        btnmoreinfo.Enabled = False
                        cmdDelStatus.Enabled = False
                        rs.Close()
                        Exit Sub
                    ElseIf Records_CountSt > 0 Then
                        lngModst = Records_CountSt Mod 500
                        If lngModst > 0 Then
                            lngModst = 1
                        End If
                        lngPageNost = VB.Fix(Records_CountSt / 500)
                        lngTotalPagesSt = lngPageNost + lngModst
                    End If
                    'IF THE PAGE NO IS MORE THAN THE TOTAL PAGES
                    If (Val(txtPageNumberMDll.Text) > lngTotalPagesSt) Or (Val(txtPageNumberMDll.Text) <= 0) Then
                        ' The same range check runs for code 4. This path exits without refilling
                        ' the grid.
                        MsgBox(I18N(111, "Not a valid Page Number. Enter a valid page number and Proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                        cmdPreviousMDll.Enabled = False
                        cmdNextMDll.Enabled = False
                        cmdFirstMDll.Enabled = False
                        cmdNextMDll.Enabled = False
                        txtPageNumberMDll.Text = ""
                        txtPageNumberMDll.Focus()
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                        rs.Close()
                        Exit Sub
                    End If
                End If
                ' testst1 runs only after the page number has passed the range check and before
                ' the label shows the page total.
                testst1()
                lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & " of " & lngTotalPagesSt
                rs.Close()
                rs = Nothing
            End If
        End If

        If (GLOBAL_Renamed.gODBC = 0) Or (GLOBAL_Renamed.gODBC = 1) Then
            ' A fresh search, with no navigation code, recounts the rows. A zero count clears the
            ' grid and disables paging but does not exit, so the main query below still runs and
            ' finds no rows.
            If (intGoNextLastSt <> 4) And (intGoNextLastSt <> 3) And (intGoNextLastSt <> 2) And (intGoNextLastSt <> 1) Then
                rs = DBSUBOBJECT.GetMDLJobNamesQry(sqlcount)
                'Total count for message should display no of records after the filter criteria
                'that is done not the total count of the group/batch records...
                Records_CountSt = rs.Fields("abc").Value
                If Records_CountSt = 0 Then
                    lblTotalPagesMDll.Text = ""
                    cmdNextMDll.Enabled = False
                    cmdLastMDll.Enabled = False
                    cmdFirstMDll.Enabled = False
                    cmdPreviousMDll.Enabled = False
                    cmdGoMDll.Enabled = False
                    txtPageNumberMDll.Enabled = False
                    MsgBox("There are no records in this Criteria", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                    btnmoreinfo.Enabled = False
                    cmdDelStatus.Enabled = False
                    mtstatus_count = 0
                    Me.tg_status.Refresh()
                    Me.tg_status.DataSource = Nothing
                    Me._cmdsrch_3.Enabled = True
                ElseIf Records_CountSt > 0 Then
                    lngModst = Records_CountSt Mod 500
                    If lngModst > 0 Then
                        lngModst = 1
                    End If
                    lngPageNost = VB.Fix(Records_CountSt / 500)
                    ' When no start row has been set, the page box shows 1 for the first page of a
                    ' new search.
                    If lngStartNumSt = 0 Then
                        txtPageNumberMDll.Text = 1
                    End If

                    lngTotalPagesSt = lngPageNost + lngModst
                    lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & " of " & lngTotalPagesSt
                End If
                rs.Close()

            End If
        End If
        ' The main query returns every matching row; only the current page is copied, starting
        ' from the offset below.
        rs = DBSUBOBJECT.GetMDLJobNamesQry(Strsql)

        GROUPNAMES = rs.Fields("groupname")
        GROUP_ID = rs.Fields("group_id")
        ' The template query has no Unattended_Groups columns, so these fields are bound only for
        ' the other states.
        If state1 <> 11 Then
            F_USER_GROUP_ID = rs.Fields("Unattended_GroupID")
            FSUBMITDATE = rs.Fields("Submit_DateTime")
            FSTARTDATE = rs.Fields("Start_DateTime")
            FENDDATE = rs.Fields("End_DateTime")
            FRETRY_COUNT = rs.Fields("Retry_count")
        End If

        fSTATE = rs.Fields("State")
        If mtstatus_count = 0 Then
            ' mtstatus must hold slots 0 to 500 before filling; Preserve keeps existing entries
            ' when the array is grown.
            ReDim Preserve mtstatus(500)
        ElseIf UBound(mtstatus) < 500 Then
            ReDim Preserve mtstatus(500)

        End If

        'Display at least one record on all condition
        mtstatus_count = 0
        ' Move skips the rows of earlier pages. With lngStartNumSt at 1000, the first row read is
        ' the 1001st.
        rs.Move(lngStartNumSt)
        Do While rs.EOF = False
            ' Reading starts at the page's first row, lngStartNumSt, and rows up to lngEndNumSt are
            ' copied into mtstatus from slot 0.
            If mtstatus_count < lngEndNumSt - lngStartNumSt Then
                ' Appending "" turns a Null column into an empty string instead of raising an
                ' error.
                mtstatus(mtstatus_count).groupname = GROUPNAMES.Value & ""
                mtstatus(mtstatus_count).group_id = GROUP_ID.Value & ""
                If state1 <> 11 Then
                    mtstatus(mtstatus_count).Unattended_GroupID = F_USER_GROUP_ID.Value & ""

                    ' The panel count covers this group's batches other than state 10 with active
                    ' subscribers. When it is 0 the jump to no_panel passes over the increment, so
                    ' the next row overwrites this slot and the group never reaches the grid.
                    Strsql_PC = "select count(*) as panelcount from unattended_batches inner join subscriber on Unattended_Batches.account_id = subscriber.account_id "
                    Strsql_PC = Strsql_PC & "where unattended_group_id = " & mtstatus(mtstatus_count).Unattended_GroupID & " and Unattended_Batches.state <> 10 and subscriber.subscriber_status = 1" '- Panel count should excluded inactive subscriber
                    rs_PC = DBSUBOBJECT.GetMDLJobNamesQry(Strsql_PC)
                    panelCount = rs_PC.Fields("PanelCount")
                    mtstatus(mtstatus_count).PanelCount = panelCount.Value
                    If panelCount.Value = 0 Then
                        rs_PC.Close()
                        GoTo no_panel
                    End If
                    panelCount = Nothing
                    rs_PC.Close()
                    rs_PC = Nothing


                    ' For states 4, 15 and 3 a second count requires at least one batch in the
                    ' matching states, or the row is dropped the same way. For example, under
                    ' filter 3, a group whose batches are all in state 4 is left out.
                    If state1 = 4 Or state1 = 15 Or state1 = 3 Then
                        Strsql_PC = "select count(*) as individualcount from unattended_batches inner join subscriber on Unattended_Batches.account_id = subscriber.account_id "
                        Strsql_PC = Strsql_PC & "where unattended_group_id = " & mtstatus(mtstatus_count).Unattended_GroupID & " And  subscriber.subscriber_status = 1 "


                        If state1 = 15 Then
                            Strsql_PC = Strsql_PC & " and unattended_batches.state in (0,1,2,5,7,9)  "
                        ElseIf state1 = 4 Then
                            Strsql_PC = Strsql_PC & " and unattended_batches.state in (4,8) "
                        ElseIf state1 = 3 Then
                            Strsql_PC = Strsql_PC & " and Unattended_Batches.state in (3,6)  "
                        End If
                        rs_PC = DBSUBOBJECT.GetMDLJobNamesQry(Strsql_PC)

                        individualCount = rs_PC.Fields("individualcount")
                        If individualCount.Value <> 0 Then
                            mtstatus(mtstatus_count).individualcount = individualCount.Value
                        Else
                            rs_PC.Close()
                            GoTo no_panel
                        End If
                        individualCount = Nothing
                        rs_PC.Close()
                        rs_PC = Nothing

                    End If

                    ' A Null date clears that field in the slot.
                    If Not IsDBNull(FSUBMITDATE.Value) Then mtstatus(mtstatus_count).Submit_DateTime1 = FSUBMITDATE.Value Else mtstatus(mtstatus_count).Submit_DateTime1 = Nothing
                    If Not IsDBNull(FSTARTDATE.Value) Then mtstatus(mtstatus_count).Start_DateTime1 = FSTARTDATE.Value Else mtstatus(mtstatus_count).Start_DateTime1 = Nothing
                    If Not IsDBNull(FENDDATE.Value) Then mtstatus(mtstatus_count).End_DateTime1 = FENDDATE.Value Else mtstatus(mtstatus_count).End_DateTime1 = Nothing

                    ' Retry_count is stored as text, and an empty string stands for Null.
                    mtstatus(mtstatus_count).Retry_count = FRETRY_COUNT.Value & ""
                Else
                    ' Template rows carry no schedule, so their date fields are cleared.
                    mtstatus(mtstatus_count).Submit_DateTime1 = Nothing
                    mtstatus(mtstatus_count).Start_DateTime1 = Nothing
                    mtstatus(mtstatus_count).End_DateTime1 = Nothing
                End If

                mtstatus(mtstatus_count).State = fSTATE.Value & ""
                ' For template rows the panel count is taken by group_id over unattached state-11
                ' batches with active subscribers. PanelCount is written only when that count is
                ' non-zero.
                If mtstatus(mtstatus_count).State = 11 Then
                    Strsql_PC = "select count(*) as panelcount FROM unattended_batches "
                    'Exclude inactive subscriber
                    Strsql_PC = Strsql_PC & " INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id "

                    Strsql_PC = Strsql_PC & " where unattended_batches.group_id = " & mtstatus(mtstatus_count).group_id & "  "
                    Strsql_PC = Strsql_PC & " And unattended_batches.state = 11 and subscriber.subscriber_status=1"
                    Strsql_PC = Strsql_PC & " And (unattended_batches.unattended_group_id =0 or unattended_batches.unattended_group_id Is Null)"

                    rs_PC = DBSUBOBJECT.GetMDLJobNamesQry(Strsql_PC)

                    panelCount = rs_PC.Fields("PanelCount")
                    If panelCount.Value <> 0 Then
                        mtstatus(mtstatus_count).PanelCount = panelCount.Value
                    End If
                    panelCount = Nothing
                    rs_PC.Close()
                    rs_PC = Nothing

                End If

            End If
            ' Rows skipped through no_panel do not reach this increment, which is why the label
            ' sits after it.
            mtstatus_count = mtstatus_count + 1
no_panel:
            ' The loop ends at end of data or once 500 rows have been counted, matching the page
            ' size.
            If mtstatus_count = 500 Then Exit Do
            rs.MoveNext()
        Loop

        ' The count is narrowed to Short, which is safe because it never exceeds 500 here. The
        ' grid is then bound to mDatatable_Status, which CreateDataSet_Status fills from the
        ' array.
        CreateDataSet_Status(mtstatus, CShort(mtstatus_count))
        tg_status.DataSource = mDatatable_Status


        ' The field references are released before their recordset is closed.
        GROUPNAMES = Nothing
        F_USER_GROUP_ID = Nothing
        GROUP_ID = Nothing
        FSUBMITDATE = Nothing
        FSTARTDATE = Nothing
        FENDDATE = Nothing
        FDATECREATED = Nothing
        FRETRY_COUNT = Nothing
        fSTATE = Nothing

        rs.Close()
        rs = Nothing

        ' More Info and Delete act on a selected row, so they are enabled only when this page
        ' loaded at least one row.
        If mtstatus_count > 0 Then
            Me.btnmoreinfo.Enabled = True
            Me.cmdDelStatus.Enabled = True

        Else
            Me.btnmoreinfo.Enabled = False
            Me.cmdDelStatus.Enabled = False
        End If


        If intGoNextLastSt = 4 Or intGoNextLastSt = 3 Or intGoNextLastSt = 2 Or intGoNextLastSt = 1 Then
            ' TestSt1Last runs after the grid is filled, and only when the refresh came from a
            ' paging button.
            TestSt1Last()
        End If

        If GLOBAL_Renamed.gODBC Then
            ' The label is set again after the fill so that it shows the page number as it stands
            ' after navigation.
            lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & " of " & lngTotalPagesSt
            WorkingPageSt = lngPageNost + lngModPageSt
        Else
            lblTotalPagesMDll.Text = I18N(112, "Page Number ") & txtPageNumberMDll.Text & " of " & lngTotalPagesSt
        End If

        If intGoNextLastSt <> 4 And intGoNextLastSt <> 3 And intGoNextLastSt <> 2 And intGoNextLastSt <> 1 Then
            ' After a fresh search the grid is on page 1. With 500 rows or fewer every paging
            ' control is disabled. Above 500 rows, Next, Last and Go are enabled while First and
            ' Previous stay off.
            If Records_CountSt <= 500 Then
                cmdNextMDll.Enabled = False
                cmdLastMDll.Enabled = False
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                cmdGoMDll.Enabled = False
                txtPageNumberMDll.Enabled = False
            ElseIf Records_CountSt > 500 Then
                cmdFirstMDll.Enabled = False
                cmdPreviousMDll.Enabled = False
                cmdNextMDll.Enabled = True
                cmdGoMDll.Enabled = True
                txtPageNumberMDll.Enabled = True
                cmdLastMDll.Enabled = True
            End If
        End If

        _cmdsrch_3.Enabled = True
        Me._cmdsrch_2.Enabled = True
        'Batch processing MDL Display at least one record on all condition
        If Me.tg_status.Rows.Count > 0 Then
            ' The position label counts from 1. For example, with the first of 120 rows current it
            ' reads "Record 1  of  120".
            lblRecordPosMDll.Text = "Record " & Me.tg_status.CurrentRow.Index + 1 & "  of  " & Me.tg_status.Rows.Count

        Else
            lblRecordPosMDll.Text = ""
        End If

' ex is the common exit that the error handler resumes to.
ex:
        If lngerr Then Exit Sub
        Exit Sub
E:

        ' Every error is shown with its number and text. For this particular code on the Jet path,
        ' the message also tells the user to run the repair program.
        Select Case Err.Number
            Case -2147217887
                If gODBC = False Then
                    MsgBox(CStr(Err.Number) & vbCr & ErrorToString() & vbCr & "Your database file " & vbCr & "is probably corrupt" & vbCr & "You need to run DBREPAIR.EXE", MsgBoxStyle.Information, "Displaystatusgrid")
                Else
                    MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "Displaystatusgrid")
                End If
            Case Else
                MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Information, "Displaystatusgrid")
        End Select
        ' Resume clears the error and continues at ex, which leaves the sub.
        Resume ex

    End Sub
#End Region
End Class
