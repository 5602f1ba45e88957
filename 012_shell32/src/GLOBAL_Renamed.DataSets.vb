' Groups shared helpers for the download tool: a check for whether a panel revision gets 32-bit
' behaviour, builders that turn arrays of subscriber and status structures into DataTables held in
' module fields, and utilities for ending helper processes, widening grid columns, reading the
' database name and querying stored procedures. Each table builder uses String columns defaulting
' to "DISABLED" and adds one row per array element up to the count passed in. The finished table
' is copied into a module field. CreateSessionAccounts walks grecAllProducts from its first record
' and moves it back to the first record on success.
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Data.Odbc
Imports System.Math

Partial Module GLOBAL_Renamed


#Region " 32 Bit behaviour for L5000 3 "

    ''' <summary>
    ''' Returns True only when gLaunch16BitPA is False and the revision is in the first list (which
    ''' includes every ID of 902 or more), in the second list, or, when g_IsIntl is set, in the
    ''' Select Case list. With gLaunch16BitPA True every path leaves the result False. Example: 950
    ''' matches the &gt;= 902 test and returns True; 349 returns True only when g_IsIntl is set.
    ''' </summary>
    Public Function Is32BitBehaviourForPanel(ByRef lPanelRevId As Integer) As Boolean
        Dim bIs32Bit As Boolean

        ' Or rather than OrElse evaluates every comparison; the trailing >= 902 test makes any
        ' revision from 902 upward qualify.
        If (lPanelRevId = 865 Or lPanelRevId = 887 Or lPanelRevId = 886 Or lPanelRevId = 821 Or lPanelRevId = 896 Or lPanelRevId = 897 Or lPanelRevId = 898 Or lPanelRevId = 893 Or lPanelRevId = 885 Or lPanelRevId = 872 Or lPanelRevId = PANEL_REV_ID_L5000CN3 Or lPanelRevId = PANEL_REV_ID_L5000SIA3 Or lPanelRevId = PANEL_REV_ID_Vista250BPT_10 Or lPanelRevId = PANEL_REV_ID_VISTA128BPT_10 Or lPanelRevId = PANEL_REV_ID_VISTA128FBPT_10 Or lPanelRevId >= 902) AndAlso Not gLaunch16BitPA Then
            bIs32Bit = True
        End If

        If (lPanelRevId = PANEL_REV_ID_L5100_5 Or lPanelRevId = 922 Or lPanelRevId = PANEL_REV_ID_L5000ADT3 Or lPanelRevId = PANEL_REV_ID_L5000ADTCN3 Or lPanelRevId = PANEL_REV_ID_L5000ADTFR3) AndAlso Not gLaunch16BitPA Then
            bIs32Bit = True
        End If

        ' The international list is consulted only when the two earlier tests left the flag False.
        If g_IsIntl And Not bIs32Bit Then
            Select Case lPanelRevId
                Case 349, 366, 428, 431, 438, 449, 450, 510, 529, 530, 549, 550, 617, 619, 665, 668, 674, 683, 802, 803, 822, 846, 866, 677, PANEL_REV_ID_VISTA128BPT_10, PANEL_REV_ID_Vista250BPT_10, 869
                    ' The 16-bit launch setting is checked again because this branch does not test
                    ' it in its condition.
                    If Not gLaunch16BitPA Then
                        bIs32Bit = True
                    End If
            End Select
        End If

        Return bIs32Bit
    End Function

#End Region


#Region " CreateDataSet"

    ''' <summary>
    ''' Builds the scheduling table from the first mtPanel_Count2 entries of mtpanel2; a count of
    ''' zero or less gives a table with columns but no rows, and a count above the array length
    ''' makes the indexing throw. Each constructor caption is replaced by ColumnName straight after,
    ''' so rows are addressed by names such as Panel_name_sc.
    ''' </summary>
    Public Sub CreateDataSet_TgSchedule(ByRef mtpanel2() As shell32.Subscriber_Panel_structure2, ByVal mtPanel_Count2 As Short)

        Dim st As New DataTable 'table
        Dim dtc As DataColumn 'column
        Dim DRow As DataRow 'row


        Dim Pn_type_Txt As String
        Dim mCount As Integer

        ' Every column is String, so the numbers and dates assigned below are stored as their
        ' string conversion.
        Dim typeString As Type = System.Type.GetType("System.String")

        dtc = New DataColumn("Panel Name", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Panel_name_sc"
        st.Columns.Add(dtc)

        dtc = New DataColumn("Status", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Schedule_Status"
        st.Columns.Add(dtc)


        dtc = New DataColumn("Last Configured Date", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Last_Configured_Date"
        st.Columns.Add(dtc)


        dtc = New DataColumn("Panel Names", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Panel_name_mc"
        st.Columns.Add(dtc)

        dtc = New DataColumn("Last Modified Date", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Last_Modified_Date"
        st.Columns.Add(dtc)


        dtc = New DataColumn("Panel Type Rev ID", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Panel_Type_Rev_ID"
        st.Columns.Add(dtc)

        For mCount = 0 To mtPanel_Count2 - 1

            DRow = st.NewRow()

            ' The revision ID is held as text and passed to panelNameUsed for both name columns.
            Pn_type_Txt = mtpanel2(mCount).panel_type_rev_id

            DRow.Item("Panel_Type_Rev_ID") = mtpanel2(mCount).panel_type_rev_id

            ' Two display forms: the sc column shows State and Account_ID, e.g. name ( 2 of 15),
            ' while the mc column shows only the account, e.g. name (15).
            DRow.Item("Panel_name_sc") = panelNameUsed(Pn_type_Txt) & " ( " & mtpanel2(mCount).State & " of " & mtpanel2(mCount).Account_ID & ")"
            DRow.Item("Panel_name_mc") = panelNameUsed(Pn_type_Txt) & " (" & mtpanel2(mCount).Account_ID & ")"
            DRow.Item("Schedule_Status") = mtpanel2(mCount).status
            DRow.Item("Last_Configured_Date") = mtpanel2(mCount).last_Attempt_DateTime

            ' This column records when the table was built, not a value taken from the structure.
            DRow.Item("Last_Modified_Date") = Date.Now()

            st.Rows.Add(DRow)

        Next
        ' mDatatable_Schedule gets a copy while st itself is added to mScheduling_datset, so the
        ' two hold separate row sets; a later call adds another table to the dataset instead of
        ' replacing this one.
        mDatatable_Schedule = st.Copy
        mScheduling_datset.Tables.Add(st)


    End Sub

    ''' <summary>
    ''' Builds the mass-download status table from the first mtPanel_Count2 entries, taking each
    ''' row's status text from FrmMDL.GetStatus for the entry's State, and replaces
    ''' mDatatable_Status with a copy. Unlike the schedule builder, nothing is added to a DataSet.
    ''' </summary>
    Public Sub CreateDataSet_Status(ByRef mtstatus() As shell32.status_Structure, ByVal mtPanel_Count2 As Short)


        Dim st As New DataTable 'table
        Dim dtc As DataColumn 'column
        Dim DRow As DataRow 'row

        Dim mStatus_String As String
        Dim mCount As Integer

        Dim typeString As Type = System.Type.GetType("System.String")

        dtc = New DataColumn("Mass Download Job Name", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "mass_download_job_name"
        st.Columns.Add(dtc)


        dtc = New DataColumn("Submit Date Time", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Submit_DateTime"
        st.Columns.Add(dtc)

        dtc = New DataColumn("Start Date Time", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Start_DateTime"
        st.Columns.Add(dtc)

        dtc = New DataColumn("End Date Time", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "End_DateTime"
        st.Columns.Add(dtc)

        dtc = New DataColumn("Status", typeString)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Status_s"
        st.Columns.Add(dtc)

        For mCount = 0 To mtPanel_Count2 - 1

            mStatus_String = FrmMDL.GetStatus(mtstatus(mCount).State)
            DRow = st.NewRow()

            ' The job name shows the group and its panel count, e.g. group ( 4 ) .
            DRow.Item("mass_download_job_name") = mtstatus(mCount).groupname & " ( " & mtstatus(mCount).PanelCount & " ) "

            'LDB time
            Dim ms_Submit_DateTime As Date = New Date
            Dim ms_start_DateTime As Date = New Date
            Dim ms_end_DateTime As Date = New Date

            ms_Submit_DateTime = mtstatus(mCount).Submit_DateTime1
            ms_start_DateTime = mtstatus(mCount).Start_DateTime1
            ms_end_DateTime = mtstatus(mCount).End_DateTime1

            ' ToLocalTime treats a Date of Unspecified kind as UTC, so the stored times are taken
            ' as UTC and shown in local time.
            DRow.Item("Submit_DateTime") = ms_Submit_DateTime.ToLocalTime

            DRow.Item("Start_DateTime") = ms_start_DateTime.ToLocalTime

            DRow.Item("End_DateTime") = ms_end_DateTime.ToLocalTime
            DRow.Item("Status_s") = mStatus_String
            st.Rows.Add(DRow)

        Next
        ' Assigning a fresh copy leaves mDatatable_Status holding only the rows from this call.
        mDatatable_Status = Nothing
        mDatatable_Status = st.Copy()

    End Sub
    ''' <summary>
    ''' Builds the detail table for the first gSubscriberPanelcount1 subscribers and stores a copy
    ''' in mDatatable_MoreInfo. Most structure fields are character arrays turned into strings with
    ''' New String, so any padding in them is kept unless Trim is applied. Column names contain
    ''' spaces and symbols, so readers must use these exact names.
    ''' </summary>
    Public Sub CreateMoreInfoDataTable(ByVal gSubscriberPanel1() As shell32.Subscriber_Panel_structure, ByVal gSubscriberPanelcount1 As Short)


        Dim dtMoreInfo As New DataTable 'table
        Dim dtc As DataColumn 'column
        Dim DRow As DataRow 'row
        Dim mCount As Integer

        Dim strModeOfComm As String
        Dim Pn_type_Txt As String

        Dim iTypeSting As Type = System.Type.GetType("System.String")

        dtc = New DataColumn("Rcvr - Acct #", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Rcvr - Acct #"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("Status", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Status"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("Last Attempt", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Last Attempt"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("Operator", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Operator"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("Panel Name", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Panel Name"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("Last Name", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Last Name"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("Retry Count", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Retry Count"
        dtMoreInfo.Columns.Add(dtc)

        'Zip Code
        dtc = New DataColumn("Zip Code", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Zip Code"
        dtMoreInfo.Columns.Add(dtc)

        'Business
        dtc = New DataColumn("Business", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Business"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("Panel Phone", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Panel Phone"
        dtMoreInfo.Columns.Add(dtc)

        'user field 1
        dtc = New DataColumn("muser_field1", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "muser_field1"
        dtMoreInfo.Columns.Add(dtc)

        'user field 2
        dtc = New DataColumn("muser_field2", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "muser_field2"
        dtMoreInfo.Columns.Add(dtc)

        'MODE OF COMMUNICATION
        dtc = New DataColumn("Mode of Communications", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Mode of Communications"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("Unattended_Batch_Id", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Unattended_Batch_Id"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("Account_ID", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "Account_ID"
        dtMoreInfo.Columns.Add(dtc)

        dtc = New DataColumn("receiver_group", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "receiver_group"
        dtMoreInfo.Columns.Add(dtc)
        dtc = New DataColumn("account_number", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "account_number"
        dtMoreInfo.Columns.Add(dtc)
        dtc = New DataColumn("panel_type_rev_id", iTypeSting)
        dtc.DefaultValue = "DISABLED"
        dtc.ColumnName = "panel_type_rev_id"
        dtMoreInfo.Columns.Add(dtc)


        For mCount = 0 To gSubscriberPanelcount1 - 1

            DRow = dtMoreInfo.NewRow()
            Pn_type_Txt = gSubscriberPanel1(mCount).panel_type_rev_id

            ' TCP/IP is chosen only when the trimmed comm phone is blank or "-" and PC_Initiated
            ' is non-zero; a "-" phone with PC_Initiated 0 is still Dial up, as is any phone
            ' number.
            If (Trim(New String(gSubscriberPanel1(mCount).Comm_Phone)) = "-" Or Trim(New String(gSubscriberPanel1(mCount).Comm_Phone)) = "") And gSubscriberPanel1(mCount).PC_Initiated <> 0 Then
                strModeOfComm = "TCP/IP"
            Else
                strModeOfComm = "Dial up"
            End If


            ' Receiver and account are joined with a hyphen, e.g. 01 and 1234 give 01-1234.
            DRow.Item("Rcvr - Acct #") = New String(gSubscriberPanel1(mCount).receiver_group) & "-" & New String(gSubscriberPanel1(mCount).account_number)
            ' The Status column is filled from the first_name field.
            DRow.Item("Status") = New String(gSubscriberPanel1(mCount).first_name)
            ' A default Date means no attempt was recorded, so the cell is left empty instead of
            ' showing a converted default date.
            If (gSubscriberPanel1(mCount).last_Attempt_DateTime1 = Nothing) Then
                DRow.Item("Last Attempt") = ""
            Else
                'LDB time
                Dim ms_last_Attempt_DateTime As Date = New Date

                ms_last_Attempt_DateTime = gSubscriberPanel1(mCount).last_Attempt_DateTime1
                DRow.Item("Last Attempt") = ms_last_Attempt_DateTime.ToLocalTime
            End If

            ' Every row gets the current operator's name, not a per-subscriber value.
            DRow.Item("Operator") = gObjCurrentOperator.Name

            'Common function to display the panel name instead of hardcoding
            DRow.Item("Panel Name") = panelNameUsed(Pn_type_Txt)
            DRow.Item("Last Name") = New String(gSubscriberPanel1(mCount).last_name)
            DRow.Item("Retry Count") = gSubscriberPanel1(mCount).Retry_count
            DRow.Item("Zip Code") = New String(gSubscriberPanel1(mCount).zip)
            DRow.Item("Business") = New String(gSubscriberPanel1(mCount).Business)
            DRow.Item("Panel Phone") = New String(gSubscriberPanel1(mCount).panel_phone)
            DRow.Item("muser_field1") = New String(gSubscriberPanel1(mCount).user_field1)
            DRow.Item("muser_field2") = New String(gSubscriberPanel1(mCount).user_field2)
            DRow.Item("Mode of Communications") = strModeOfComm
            'Unattended batch ID must match the column name
            'and must load from the selected subscriber
            DRow.Item("Unattended_Batch_Id") = CStr(gSubscriberPanel1(mCount).Unattended_Batch_Id)

            'Stores the account ID
            DRow.Item("Account_ID") = CStr(gSubscriberPanel1(mCount).Account_ID)


            ' The raw receiver, account and revision values are stored again as separate columns
            ' next to the combined display value.
            DRow.Item("receiver_group") = New String(gSubscriberPanel1(mCount).receiver_group)
            DRow.Item("account_number") = New String(gSubscriberPanel1(mCount).account_number)
            DRow.Item("panel_type_rev_id") = CStr(gSubscriberPanel1(mCount).panel_type_rev_id)

            dtMoreInfo.Rows.Add(DRow)

        Next
        mDatatable_MoreInfo = Nothing
        mDatatable_MoreInfo = dtMoreInfo.Copy()

    End Sub
#End Region


    ''' <summary>
    ''' Starts one asynchronous taskkill per image-name pattern below, so it returns without waiting
    ''' for any process to end. Errors are logged and execution resumes at the next statement, so
    ''' one failing launch doesn't stop the others.
    ''' </summary>
    Public Function KillAllCompassProcess() As Boolean

        On Error GoTo ErrorHandler
        Dim command As String

        Call LogTraceInfo(0, "Download32.exe->Global.bas->KillAllCompassProcess", "Function Entry")
        ' taskkill.exe is run by full path from the system folder; /f forces termination and /fi
        ' applies an IMAGENAME filter that may contain wildcards such as PanelE*.
        command = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)
        command = command & "\taskkill.exe /f /fi "

        ' Each command has the form ...\taskkill.exe /f /fi "IMAGENAME eq HoldDB.exe" /IM *, where
        ' /IM * together with the filter limits the kill to images matching the filter.
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq HoldDB.exe" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq PanelE*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq pro_co*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq Change*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq Export*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq LogMan*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq Schedu*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq SCHEDU~1*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq PanelD*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq ErrorS*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq COMMUN~1*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq Communication*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq EventV*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq ModemS*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq Comm_1*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq Client*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq Comsrv*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq Wdl_co*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq client_16" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq Traces" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq CommunicationExecutive*" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq ErrorServer" & """" & " /IM *"), 0, False)
        Call ChildApp.ExecCmdASynchronous(CStr(command & """" & "IMAGENAME eq PanelDataBroker" & """" & " /IM *"), 0, False)

        Call LogTraceInfo(0, "Download32.exe->Global.bas->KillAllCompassProcess", "Function Exit")
        Exit Function

ErrorHandler:
        Call LogTraceInfo(0, "Download32.exe->Global.bas->KillAllCompassProcess", "Error in function")
        Call LogTraceError(0, "Global->KillAllCompassProcess", Err.Description, Err.Number)

        ' Resume Next continues after the failing statement, so later kills still run and the exit
        ' trace is still written.
        Resume Next
    End Function

    ''' <summary>
    ''' Widens each column to its preferred width for the displayed cells but never narrows it: a
    ''' 60-pixel column whose cells need 90 becomes 90, while one needing 40 stays 60. Auto-size
    ''' mode is switched off first, which also stops the grid resizing columns by itself afterwards.
    ''' </summary>
    Public Sub AdjustColumnWidth(ByRef DGV As DataGridView)

        'set autoresizemode to none so that no extra calculation takes place
        DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        'loop through each column
        For Each GvaCol As DataGridViewColumn In DGV.Columns
            'check if the width of the column is smaller than getpreferredwidth
            If GvaCol.GetPreferredWidth(DataGridViewAutoSizeColumnMode.DisplayedCells, True) > GvaCol.Width Then
                'if its greter, set the width to getpreferred size
                GvaCol.Width = GvaCol.GetPreferredWidth(DataGridViewAutoSizeColumnMode.DisplayedCells, True)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Takes the DSN part of the semicolon-separated gStrDownloadRead and stores its Database
    ''' setting in g_DbName, e.g. "DSN=Main ;UID=x" yields Main. If several parts contain DSN= the
    ''' last one wins; if none does, strDSN is still Nothing when passed to GETDSNDetails.
    ''' </summary>
    Public Sub GetDbName()
        Dim asz As String
        Dim str() As String = gStrDownloadRead.Split(";")
        Dim strDSN As String
        For Each asz In str
            If asz.Contains("DSN=") Then
                strDSN = asz
                strDSN = strDSN.Replace("DSN=", "").Trim()
            End If
        Next

        g_DbName = GETDSNDetails(strDSN, "Database")
    End Sub

    ''' <summary>
    ''' Returns True when the UI feature recordset for feature ID 50014 holds a row whose
    ''' PanelTypeRevId equals revid. The ADO Filter narrows the loaded rows, so RecordCount counts
    ''' only the matching ones.
    ''' </summary>
    Public Function CheckforFocus(ByVal revid As Integer) As Boolean
        Dim ris As ADODB.Recordset = New ADODB.Recordset
        Dim uifeat As New FIXEDDBCACHELib.UIFeatureData
        If Not uifeat Is Nothing Then
            uifeat.GetUIFeatureRSOnUIFeatureId(CStr(50014), ris)
        End If
        ris.Filter = "PanelTypeRevId = " & revid.ToString()
        If ris.RecordCount > 0 Then
            CheckforFocus = True
        Else
            CheckforFocus = False
        End If
        ' The COM references are released by setting them to Nothing; the recordset is not closed
        ' explicitly.
        If Not uifeat Is Nothing Then
            uifeat = Nothing
        End If
        If Not ris Is Nothing Then
            ris = Nothing
        End If

    End Function

    ''' <summary>
    ''' Counts sys.objects rows of type SQL_STORED_PROCEDURE with the given name on a new ODBC
    ''' connection; any non-zero count gives True. Errors are shown in a message box and then
    ''' rethrown, so callers still receive the exception.
    ''' </summary>
    Public Function DoesStoredProcedureExist(ByVal SPName As String, ByVal cnnStr As String) As Boolean
        Dim strSQL As String = "select count(*) from sys.objects where type_desc = 'SQL_STORED_PROCEDURE' AND name = ?"
        Dim oCnn As New OdbcConnection
        Try
            oCnn = New OdbcConnection(cnnStr)
            oCnn.Open()
            Dim oCmd As New OdbcCommand(strSQL, oCnn)
            ' ODBC binds the ? marker by position, so the @name label only names the parameter; a
            ' Nothing name is sent as an empty string.
            oCmd.Parameters.AddWithValue("@name", If(SPName, ""))
            Dim oDR As OdbcDataReader = oCmd.ExecuteReader()
            While oDR.Read()
                If Not oDR.Item(0) = 0 Then
                    DoesStoredProcedureExist = True
                Else
                    DoesStoredProcedureExist = False
                End If
            End While
            oDR.Close()
            oCnn.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Throw
        Finally
            ' Finally closes the connection on both paths; calling Close on an already closed
            ' OdbcConnection has no effect.
            oCnn.Close()
        End Try
    End Function


    ''' <summary>
    ''' For each product in grecAllProducts, calls pCreateSessionAccounts with its panel type
    ''' revision and stores the returned account and panel IDs as one row of panelsSupported, which
    ''' is recreated on every call. grecAllProducts is loaded through getAllProducts when it is
    ''' Nothing. Any exception is shown in a message box and not passed on.
    ''' </summary>
    Public Sub CreateSessionAccounts()

        Call LogTraceInfo(0, "Download32.exe - > FrmCustomerSL ->CreateSessionAccounts", "CreateSessionAccounts entry")

        Try
            panelsSupported = New DataTable
            Dim dt1 As DataTable
            dt1 = New DataTable

            Dim dcb As DataColumn
            Dim stx As Type
            stx = System.Type.GetType("System.String")
            dcb = New DataColumn("PTRID", stx)
            dcb.DefaultValue = "DISABLED"
            dcb.ColumnName = "PTRID"
            panelsSupported.Columns.Add(dcb)
            dcb = New DataColumn("AccountID", stx)
            dcb.DefaultValue = "0"
            dcb.ColumnName = "AccountID"
            panelsSupported.Columns.Add(dcb)
            dcb = New DataColumn("panelID", stx)
            dcb.DefaultValue = "0"
            dcb.ColumnName = "panelID"
            panelsSupported.Columns.Add(dcb)

            Dim panels As Short

            Dim intAccountid As Long
            Dim intPanelid As Long
            If grecAllProducts Is Nothing Then
                Call getAllProducts()
            End If
            ' The loop count comes from RecordCount and must match the number of records MoveNext
            ' can step through.
            panels = grecAllProducts.RecordCount

            Dim da As New OdbcDataAdapter
            Dim conn As OdbcConnection
            conn = New OdbcConnection(gStrDownloadRead)
            Dim cmd As OdbcCommand
            cmd = conn.CreateCommand
            ' ODBC call escape with three positional markers, bound in the order the parameters
            ' are added: revision in, then account ID and panel ID out.
            cmd.CommandText = "{call pCreateSessionAccounts(?,?,?)}"
            ' CommandTimeout is in seconds, so 90000 gives each call up to 25 hours.
            cmd.CommandTimeout = 90000
            cmd.CommandType = CommandType.StoredProcedure
            Dim parm1 As OdbcParameter = New OdbcParameter("@panel_type_rev_id", SqlDbType.VarChar)
            cmd.Parameters.Add(parm1)
            Dim parm2 As OdbcParameter
            intAccountid = 0
            parm2 = New OdbcParameter("@accountid", SqlDbType.VarChar)
            parm2.Direction = ParameterDirection.Output

            cmd.Parameters.Add(parm2)

            Dim parm3 As OdbcParameter
            intPanelid = 0
            parm3 = New OdbcParameter("@panelid", SqlDbType.VarChar)
            parm3.Direction = ParameterDirection.Output
            cmd.Parameters.Add(parm3)
            ' One connection serves the whole loop, and the inner Finally closes it even if a call
            ' fails part way, leaving panelsSupported with the rows added so far.
            conn.Open()
            Try
            grecAllProducts.MoveFirst()
            Dim drw As DataRow
            Dim n As Short
            For n = 0 To panels - 1
                Dim ptrid As Short
                ' The revision is read from the current record before the call, and the cursor
                ' advances only after the row has been added.
                ptrid = grecAllProducts.Fields("panel_type_rev_id").Value
                parm1.Value = ptrid
                da.SelectCommand = cmd
                cmd.ExecuteNonQuery()
                ' Output values are read back after ExecuteNonQuery; a DBNull output fails the
                ' conversion to Long and ends in the outer Catch.
                intAccountid = cmd.Parameters("@accountid").Value
                intPanelid = cmd.Parameters("@panelid").Value

                drw = panelsSupported.NewRow
                drw.Item("PTRID") = CStr(ptrid)
                drw.Item("AccountID") = CStr(intAccountid)
                drw.Item("PanelID") = CStr(intPanelid)
                panelsSupported.Rows.Add(drw)
                grecAllProducts.MoveNext()

            Next
            Finally
            conn.Close()
            End Try

            cmd = Nothing
            conn = Nothing
            ' Moves the cursor back so later readers of grecAllProducts start at the first record;
            ' an exception above skips this step.
            grecAllProducts.MoveFirst()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "checkfordummyaccounts")
        End Try

        Call LogTraceInfo(0, "Download32.exe - > FrmCustomerSL ->CreateSessionAccounts", "CreateSessionAccounts exit")
    End Sub

End Module
