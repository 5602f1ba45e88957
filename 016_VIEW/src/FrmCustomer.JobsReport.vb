' Handles the Generate Report button. It confirms the user has searched, checks the date range,
' and checks that the last search query matches the selected job type. It then asks for a file
' name and writes a tab-separated report: a header block, then one row per record returned by
' GetDownloadRecords1. It relies on form state set elsewhere: Unatt_SQL from the search,
' m_dateStartDateTime and m_dateEndDateTime, include_Unattended_Batches, and the filter controls
' whose text is echoed into the header. Any runtime error jumps to cmdgenrpt_Error1, which logs
' it, shows a message and closes the file if one was opened.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Public Class FrmCustomer
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The header's column layout is chosen by cmbBatchStatus.SelectedIndex, while each data row's
    ''' layout is chosen by include_Unattended_Batches, and g_IsRENVENOR adds a trailing Downloader
    ''' Version column to both header and rows.
    ''' </summary>
    Private Sub BtnGenRpt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnGenRpt.Click

        ' Reused inside the loop as the per-row Yes/No text for New_Panel; it is cleared for every
        ' row, so a row whose New_Panel is DBNull prints an empty cell.
        Dim global_Status As String
        ' Holds the current row's Downloader_Version and is cleared for every row, so a null value
        ' never carries over from the previous row.
        Dim watchRcvr As String

        Dim iniObj As New SystemUtilityDNET.clsIniFile
        Dim mstruct_subscriber As GLOBAL_Renamed.Subscriber_Panel_structure
        Dim startdate As Object
        Dim enddate As Object
        Dim sz_Status As Short

        Dim StartTime As Date
        Dim EndTime As Date
        Dim CallReceived As Date


        Dim sz_CompassInstallPath As String
        Dim sz_unattsql As String
        Dim sz_commonsql As String
        Dim test_unatt As Long
        Dim sz_Panel As String
        Dim PrintString As String
        Dim lpcinitiate As String
        Dim otxtsep As Integer
        Dim i As Long
        Dim szBase As String

        On Error GoTo cmdgenrpt_Error1

        If iniObj Is Nothing Then
            GoTo cmdgenrpt_Exit1
        Else
            ' Reads the install path, falling back to "c:\compass", so the save dialog opens in a
            ' folder such as "c:\compass\Log\".
            sz_CompassInstallPath = iniObj.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
            cmnSaveSave.InitialDirectory = sz_CompassInstallPath & "\Log\"
            iniObj = Nothing
        End If
        global_Status = "Yes"

        ' The sort combo index is kept so the selected item's text can be fetched later to build
        ' the filter label line.
        otxtsep = cmbsort.SelectedIndex


        sz_Status = MsgBox("User should click the search button before proceeding with generating the report." & Chr(13) & "Do you wish to continue? " & Chr(13), MsgBoxStyle.OkCancel + MsgBoxStyle.Information)

        ' Anything other than OK leaves before dates are checked or any file is opened.
        If sz_Status <> MsgBoxResult.Ok Then
            Exit Sub
        End If

        CalculateDateTime(1)

        startdate = System.DBNull.Value
        enddate = System.DBNull.Value

        startdate = m_dateStartDateTime
        enddate = m_dateEndDateTime

        ' The range is rejected when at least one end is not DBNull and start is later than end;
        ' for example start Mar-10 and end Mar-01 resets the dates to defaults and leaves without
        ' writing a report.
        If (Not IsDBNull(startdate) Or Not IsDBNull(enddate)) And (startdate > enddate) Then
            MsgBox(I18N(106, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Exclamation)
            SetDefaultDate()

            startdate = m_dateStartDateTime
            enddate = m_dateEndDateTime
            Exit Sub
        End If


        sz_unattsql = Unatt_SQL
        ' InStr returns 0 when "Unattended_Log" is absent, so test_unatt tells which kind of query
        ' the last search built.
        test_unatt = InStr(sz_unattsql, "Unattended_Log")

        ' The report goes ahead only when index 0 is paired with a query containing
        ' "Unattended_Log", or a non-zero index is paired with a query lacking it. Any other
        ' pairing asks the user to search again.
        If (test_unatt = 0 And cmbBatchStatus.SelectedIndex = 0) Or (test_unatt <> 0 And cmbBatchStatus.SelectedIndex <> 0) Then
            MsgBox("Click on search button to refresh the accounts", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Unattended Job Details - Report")
            Exit Sub
        End If

        cmnSaveSave.Filter = "Excel Documents(*.xls)|*.xls"
        cmnSaveSave.FileName = "JobsReport"
        Dim intFreeNumber As Integer
        Dim DlgResult As System.Windows.Forms.DialogResult
        DlgResult = cmnSaveSave.ShowDialog

        ' Leaving through cmdgenrpt_Exit1 resets the cursor; no file has been opened yet at this
        ' point.
        If DlgResult = Windows.Forms.DialogResult.Cancel Then GoTo cmdgenrpt_Exit1

        ' intFreeNumber is 0 until this assignment, which lets the error handler tell whether
        ' there is a file to close.
        intFreeNumber = FreeFile()
        FileOpen(intFreeNumber, cmnSaveSave.FileName, OpenMode.Output)

        ' The comparison is case-insensitive on the last three characters, so "JobsReport.xls" or
        ' "a.XLS" gets blank separator lines, while any other extension gets a dashed rule.
        If UCase(VB.Right(cmnSaveSave.FileName, 3)) <> "XLS" Then
            PrintString = "--------------------------------------------------------------------------------"
        Else
            PrintString = ""
        End If

        Cursor.Current = Cursors.WaitCursor


        PrintLine(intFreeNumber, PrintString)
        ' Each header line is a label, a tab, then a value, so it loads as two cells in a
        ' spreadsheet.
        PrintLine(intFreeNumber, "Report Date: " & vbTab & VB6.Format(Now, "mmm-dd-yyyy hh:mm:ss AMPM"))
        PrintLine(intFreeNumber, "User: " & vbTab & signon_name)
        PrintLine(intFreeNumber, "Database Name: " & vbTab & gODBC_Database)
        PrintLine(intFreeNumber, "Sort by: " & vbTab & cmbsort.Text)
        PrintLine(intFreeNumber, PrintString)
        PrintLine(intFreeNumber, PrintString)

        PrintLine(intFreeNumber, "Job Type: " & vbTab & cmbBatchStatus.Text)
        ' _CSDate_1 is printed as the start date and _CSDate_0 as the end date.
        PrintLine(intFreeNumber, "Start Date: " & vbTab & _CSDate_1.Text)
        PrintLine(intFreeNumber, "End Date: " & vbTab & _CSDate_0.Text)


        PrintLine(intFreeNumber, PrintString)

        PrintLine(intFreeNumber, "Rcvr #:" & vbTab & txtrcvr.Text)

        ' Mid from position 5 drops the first four characters of the selected sort item's text,
        ' and the rest becomes the label for the txtbegin filter value.
        szBase = Mid(VB6.GetItemString(Me.cmbsort, otxtsep), 5)

        ' The three date and count fields keep their label as is; any other sort field gets "
        ' Begins with" appended, so "Last Name" becomes "Last Name Begins with".
        If Trim(szBase) = "Retry Count" Or Trim(szBase) = "Start Date Time" Or Trim(szBase) = "End Date Time" Then
        Else
            szBase = szBase & " Begins with"
        End If

        PrintLine(intFreeNumber, szBase & vbTab & txtbegin.Text)

        PrintLine(intFreeNumber, "Panel:" & vbTab & ctlSingleList1.Panel_rev_text)

        If chkAllRevisions.Checked = True Then
            PrintLine(intFreeNumber, "All Revs:" & vbTab & "Yes")
        Else
            PrintLine(intFreeNumber, "All Revs:" & vbTab & "No")
        End If


        PrintLine(intFreeNumber, PrintString)
        PrintLine(intFreeNumber, vbTab & vbTab & "           ===========Unattended Job Details===========")
        PrintLine(intFreeNumber, PrintString)


        If cmbBatchStatus.SelectedIndex = 0 Then

            ' Twelve columns, matching the twelve values written per row in the branch without
            ' unattended batches; the Space padding only widens the header text.
            PrintLine(intFreeNumber, "Sl. No." & vbTab & "Rcvr-Acct #" & Space(8) & vbTab & "Call Received Time" & Space(8) & vbTab & "Account Created" & Space(8) & vbTab & "Last Name" & Space(16) & vbTab & "First Name" & Space(8) & vbTab & "Zip Code" & Space(8) & vbTab & "Business" & Space(8) & vbTab & "Panel Name" & Space(8) & vbTab & "Panel Phone" & Space(8) & vbTab & muser_field1 & vbTab & Space(5) & muser_field2)

        Else
            ' Both unattended headers have sixteen columns, plus Downloader Version when
            ' g_IsRENVENOR is set, matching the rows written in the unattended branch.
            If g_IsRENVENOR Then
                ' The extra Downloader Version column appears only when g_IsRENVENOR is set,
                ' matching the extra value on each data row.
                PrintLine(intFreeNumber, "Sl. No." & vbTab & "Rcvr-Acct #" & Space(8) & vbTab & "Start Date Time" & Space(8) & vbTab & "End Date Time" & Space(8) & vbTab & "Status" & Space(16) & vbTab & "Last Attempt" & Space(8) & vbTab & "Operator" & Space(8) & vbTab & "Panel Name" & Space(8) & vbTab & "Last Name" & Space(16) & vbTab & "RetryCount" & vbTab & "Zip Code" & Space(8) & vbTab & "Business" & Space(8) & vbTab & "Panel Phone" & vbTab & Space(8) & muser_field1 & vbTab & muser_field2 & Space(8) & vbTab & "Mode of Commmunication" & Space(8) & vbTab & "Downloader Version")
            Else
                PrintLine(intFreeNumber, "Sl. No." & vbTab & "Rcvr-Acct #" & Space(8) & vbTab & "Start Date Time" & Space(8) & vbTab & "End Date Time" & Space(8) & vbTab & "Status" & Space(16) & vbTab & "Last Attempt" & Space(8) & vbTab & "Operator" & Space(8) & vbTab & "Panel Name" & Space(8) & vbTab & "Last Name" & Space(16) & vbTab & "RetryCount" & vbTab & "Zip Code" & Space(8) & vbTab & "Business" & Space(8) & vbTab & "Panel Phone" & vbTab & Space(8) & muser_field1 & vbTab & muser_field2 & Space(8) & vbTab & "Mode of Commmunication")
            End If
        End If


        ' For non-zero indexes the query is sorted by receiver group and then account number, so
        ' the rows come out grouped by receiver.
        If cmbBatchStatus.SelectedIndex = 0 Then
            sz_commonsql = Unatt_SQL
        Else
            sz_commonsql = Unatt_SQL & " ORDER BY subscriber.receiver_group,account_number"
        End If
        ' Only Tables(0) of the returned DataSet is read, and it is kept in the form field
        ' dsGenRptrecords.
        dsGenRptrecords = GetDownloadRecords1(sz_commonsql)

        ' With no DataSet or no rows, control skips to RptClose with i still 0, so the user sees
        ' the no-data message and the file keeps only its header block.
        If dsGenRptrecords Is Nothing OrElse dsGenRptrecords.Tables(0).Rows.Count <= 0 Then
            GoTo RptClose
        End If

        ' Lets the form process pending messages once before the row loop starts.
        System.Windows.Forms.Application.DoEvents()


        For i = 0 To dsGenRptrecords.Tables(0).Rows.Count - 1

            ' Resetting the structure and the per-row strings keeps values from the previous row
            ' out of any column that is DBNull in this row.
            mstruct_subscriber = Nothing
            sz_Panel = ""
            watchRcvr = ""
            global_Status = ""

            With mstruct_subscriber
                '-------------------------------------------------
                '               WORK ZONE
                '-------------------------------------------------
                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("account_number")) Then
                    ' Only the account number is trimmed; the other text columns are copied as
                    ' returned.
                    .Account_number = Trim(dsGenRptrecords.Tables(0).Rows(i).Item("account_number"))
                End If

                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("Receiver_Group")) Then
                    .Receiver_Group = dsGenRptrecords.Tables(0).Rows(i).Item("Receiver_Group")
                End If

                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("first_name")) Then
                    .First_name = dsGenRptrecords.Tables(0).Rows(i).Item("first_name")
                End If

                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("last_name")) Then
                    .last_name = dsGenRptrecords.Tables(0).Rows(i).Item("last_name")
                End If

                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("zip")) Then
                    .Zip = dsGenRptrecords.Tables(0).Rows(i).Item("zip")
                End If

                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("Business")) Then
                    .Business = dsGenRptrecords.Tables(0).Rows(i).Item("Business")
                End If

                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("User_field1")) Then
                    .user_field1 = dsGenRptrecords.Tables(0).Rows(i).Item("User_field1")
                End If

                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("User_field2")) Then
                    .user_field2 = dsGenRptrecords.Tables(0).Rows(i).Item("User_field2")
                End If

                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("Panel_Type_Rev_ID")) Then
                    .panel_type_rev_id = dsGenRptrecords.Tables(0).Rows(i).Item("Panel_Type_Rev_ID")

                    'map to the panel name
                    sz_Panel = GLobal_Renamed.PanelNameUsed(.panel_type_rev_id)
                    ' An empty name from PanelNameUsed prints as DISABLED, while a null
                    ' Panel_Type_Rev_ID leaves the Panel Name column empty.
                    If sz_Panel = "" Then sz_Panel = "DISABLED"
                End If


                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("panel_phone")) Then
                    .panel_phone = dsGenRptrecords.Tables(0).Rows(i).Item("panel_phone")
                End If


                If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("Date_Time")) Then
                    .Date_Time1 = dsGenRptrecords.Tables(0).Rows(i).Item("Date_Time")
                End If

                'If user select Show Unattended Jobs Then load those items
                If include_Unattended_Batches <> 0 Then

                    If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("Unattended_Batch_ID")) Then
                        .Unattended_Batch_ID = dsGenRptrecords.Tables(0).Rows(i).Item("Unattended_Batch_ID")
                    End If

                    If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("Start_DateTime")) Then
                        .Start_DateTime1 = dsGenRptrecords.Tables(0).Rows(i).Item("Start_DateTime")
                    End If

                    If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("End_DateTime")) Then
                        .End_DateTime1 = dsGenRptrecords.Tables(0).Rows(i).Item("End_DateTime")
                    End If

                    .retry_count = dsGenRptrecords.Tables(0).Rows(i).Item("Retry_Count")

                    If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("Last_Attempt_DateTime")) Then
                        .Last_Attempt_DateTime1 = dsGenRptrecords.Tables(0).Rows(i).Item("Last_Attempt_DateTime")
                    End If

                    If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("state2")) Then
                        .state = dsGenRptrecords.Tables(0).Rows(i).Item("state2")
                    End If

                    If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("users_name")) Then
                        .users_name = dsGenRptrecords.Tables(0).Rows(i).Item("users_name")
                    End If

                    If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("CommPhone")) Then
                        .Comm_Phone = dsGenRptrecords.Tables(0).Rows(i).Item("CommPhone")
                    End If

                    If g_IsRENVENOR Then
                        ' Downloader_Version is read only when g_IsRENVENOR is set, so the query
                        ' needs that column only in that mode.
                        If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("Downloader_Version")) Then
                            watchRcvr = dsGenRptrecords.Tables(0).Rows(i).Item("Downloader_Version")
                        End If
                    End If

                    If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("PCInitiate")) Then
                        .PC_Initiated = dsGenRptrecords.Tables(0).Rows(i).Item("PCInitiate")
                    End If
                    ' TCP/IP is reported when CommPhone is "-" or blank and PCInitiate is
                    ' non-zero; a row with any phone number, or with PCInitiate 0, is reported as
                    ' Dial up. Under Option Strict Off the trimmed string is compared to 0
                    ' numerically.
                    If (Trim(.Comm_Phone) = "-" Or Trim(.Comm_Phone) = "") And Trim(CStr(.PC_Initiated)) <> 0 Then
                        lpcinitiate = "TCP/IP"
                    Else
                        lpcinitiate = "Dial up"
                    End If

                    StartTime = Nothing
                    EndTime = Nothing
                    CallReceived = Nothing
                    StartTime = .Start_DateTime1
                    EndTime = .End_DateTime1
                    CallReceived = .Last_Attempt_DateTime1
                    ' A non-zero CompareTo result counts as True, so a row with a last attempt
                    ' time prints it. When the value equals the default Date, for example because
                    ' the column was null and the structure was reset, a run of spaces fills the
                    ' Last Attempt cell instead.
                    If .Last_Attempt_DateTime1.CompareTo(Nothing) Then
                        If g_IsRENVENOR Then
                            ' Chr(160), a non-breaking space, precedes the account number and
                            ' panel phone so a spreadsheet keeps them as text. ToLocalTime treats
                            ' Date values of unspecified kind as UTC and shifts them to the
                            ' machine's time zone.
                            PrintLine(intFreeNumber, i + 1 & vbTab & .Receiver_Group & "-" & Chr(160) & .Account_number & vbTab & StartTime.ToLocalTime & vbTab & EndTime.ToLocalTime & vbTab & .state & vbTab & CallReceived.ToLocalTime & vbTab & .users_name & vbTab & sz_Panel & vbTab & .last_name & vbTab & CStr(.retry_count) & vbTab & .Zip & vbTab & .Business & vbTab & Chr(160) & .panel_phone & vbTab & .user_field1 & vbTab & .user_field2 & vbTab & lpcinitiate & vbTab & watchRcvr)
                        Else
                            PrintLine(intFreeNumber, i + 1 & vbTab & .Receiver_Group & "-" & Chr(160) & .Account_number & vbTab & StartTime.ToLocalTime & vbTab & EndTime.ToLocalTime & vbTab & .state & vbTab & CallReceived.ToLocalTime & vbTab & .users_name & vbTab & sz_Panel & vbTab & .last_name & vbTab & CStr(.retry_count) & vbTab & .Zip & vbTab & .Business & vbTab & Chr(160) & .panel_phone & vbTab & .user_field1 & vbTab & .user_field2 & vbTab & lpcinitiate)
                        End If
                    Else
                        If g_IsRENVENOR Then
                            PrintLine(intFreeNumber, i + 1 & vbTab & .Receiver_Group & "-" & Chr(160) & .Account_number & vbTab & StartTime.ToLocalTime & vbTab & EndTime.ToLocalTime & vbTab & .state & vbTab & "                     " & vbTab & .users_name & vbTab & sz_Panel & vbTab & .last_name & vbTab & CStr(.retry_count) & vbTab & .Zip & vbTab & .Business & vbTab & Chr(160) & .panel_phone & vbTab & .user_field1 & vbTab & .user_field2 & vbTab & lpcinitiate & vbTab & watchRcvr)
                        Else
                            PrintLine(intFreeNumber, i + 1 & vbTab & .Receiver_Group & "-" & Chr(160) & .Account_number & vbTab & StartTime.ToLocalTime & vbTab & EndTime.ToLocalTime & vbTab & .state & vbTab & "                     " & vbTab & .users_name & vbTab & sz_Panel & vbTab & .last_name & vbTab & CStr(.retry_count) & vbTab & .Zip & vbTab & .Business & vbTab & Chr(160) & .panel_phone & vbTab & .user_field1 & vbTab & .user_field2 & vbTab & lpcinitiate)
                        End If
                    End If

                    'If unattended batches are not to be included, only get the active ones
                Else

                    ' A true New_Panel prints Yes and a false one prints No; a null leaves the
                    ' cell empty because global_Status was cleared for this row.
                    If Not IsDBNull(dsGenRptrecords.Tables(0).Rows(i).Item("New_Panel")) Then
                        If dsGenRptrecords.Tables(0).Rows(i).Item("New_Panel") Then
                            .New_Panel = 1
                            global_Status = "Yes"
                        Else
                            .New_Panel = 0
                            global_Status = "No"
                        End If
                    End If
                    CallReceived = Nothing
                    ' Date_Time fills the Call Received column here; if it was null, the reset
                    ' default Date is printed after the ToLocalTime shift.
                    CallReceived = .Date_Time1
                    PrintLine(intFreeNumber, i + 1 & vbTab & .Receiver_Group & "-" & Chr(160) & .Account_number & vbTab & CallReceived.ToLocalTime & vbTab & Trim(global_Status) & vbTab & .last_name & vbTab & .First_name & vbTab & .Zip & vbTab & .Business & vbTab & sz_Panel & vbTab & Chr(160) & .panel_phone & vbTab & .user_field1 & vbTab & .user_field2)
                End If
            End With

        Next i

RptClose:

        ' After a completed For loop i equals the row count, so three rows leave i at 3 and show
        ' the success message, while the empty-result jump arrives with i at 0.
        If i >= 1 Then
            MsgBox("Unattended Job Details has been Successfully Exported...             " & Chr(13) & "File Name: " & cmnSaveSave.FileName, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Unattended Job Details - Report")
        Else
            MsgBox("There are no active Customer data available in Compass...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Unattended Job Details - Report")
        End If


        ' The closing separator is written only after the message box, so the file stays open
        ' until the user dismisses it.
        PrintLine(intFreeNumber, PrintString)

        FileClose(intFreeNumber)

cmdgenrpt_Exit1:
        Cursor.Current = Cursors.Default
        Exit Sub

cmdgenrpt_Error1:
        LogTraceError(0, "****ERROR***viewer.exe -> Viewer->generatereport", Err.Description, Err.Number)
        ' A second log entry records the failing row index plus the account number and panel
        ' revision id held in the structure at that moment.
        LogTraceError(0, "****ERROR***viewer.exe -> Viewer->generatereport->failed Record no. " & CStr(i) & " ->" & mstruct_subscriber.account_number & CStr(mstruct_subscriber.panel_type_rev_id), Err.Description, Err.Number)

        Select Case Err.Number
            ' Error 32755 produces no message, error 70 asks the user to close the named file and
            ' retry, and any other error shows its description.
            Case 32755
            Case 70
                MsgBox(I18N(42, "Please Close the ") & Chr(13) & cmnSaveSave.FileName & Chr(13) & I18N(43, "Then, try it once again..."))
            Case Else
                MessageBox.Show(Err.Description, "Viewer Generate Report Error")

        End Select

        ' The handle is closed only if FreeFile had assigned one; control then falls through to
        ' End Sub.
        If intFreeNumber <> 0 Then FileClose(intFreeNumber)
        Cursor.Current = Cursors.Default

    End Sub
End Class
