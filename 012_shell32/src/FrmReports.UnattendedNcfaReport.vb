' Builds a tab-separated report of unattended jobs that needed more than one attempt, and writes
' it to a file the user picks. GenerateUnattendedJobNCFAReport first reads the install folder from
' an INI file. It then turns the two date pickers into a whole-day range, builds a SQL query in
' one of two provider dialects, and prints a header block followed by one line per returned row.
' Per-row values are held in method-level variables that are cleared after each row. A counter
' numbers the lines and decides which closing message is shown. Runtime errors go to one handler,
' which picks a response by error number.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SystemUtilityDNET
Partial Public Class FrmReports
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Works from the form's current controls, with CSDate1 as the start and CSDate0 as the end. It
	''' returns nothing; its result is the written file and a closing message box.
	''' </summary>
	Public Sub GenerateUnattendedJobNCFAReport()
        ' Every runtime error jumps to ERR_trap. Error 9 resumes at the next statement, so an
        ' out-of-range index skips that one step instead of stopping the report.
        On Error GoTo ERR_trap
        Dim bytAns As System.Windows.Forms.DialogResult
        Dim Sql As String
        Dim fs As Integer
        Dim CustomerAcct As String '**********Please do not delete
        Dim userdefined1 As String '**********Please do not delete
        Dim userdefined2 As String '**********Please do not delete
        Dim CustomerName As String '**********Please do not delete
        Dim Zipcode As String '**********Please do not delete
        Dim CustomerBusiness As String '*********Please do not delete
        Dim Panelbox As String
        Dim ReceiverGroup As String
        Dim CommPhone As String
        Dim brs2Load As DataSet
        Dim StartTimeMDY As Date
        Dim EndTimeMDY As Date
        Dim LastAttemptDateTimeMDY As Date
        Dim ContactStatus As String
        Dim ContactedBy As String
        ' c1 counts the data lines written. It supplies each line's serial number and decides at
        ' the end between the no-data and success messages.
        Dim c1 As Long
        Dim TempLastUpload As Date
        Dim TempStartTime As Date
        Dim TempEndTime As Date
        Dim RetryCount As Integer
        Dim state2 As String
        Dim UI As New clsIniFile
        Dim j As Long
        Dim CurrentAlias As String
        Dim SubscriberPanel As Subscriber_Panel_structure
        ' Used as the separator line only when the chosen file name does not end in XLS.
        Const strHeading As String = "--------------------------------------------------------------------------------"
        Const strReportTitle As String = "Report of Job not completed at first attempt "
        '----------12/30/05-------------
        Dim UDC1 As String
        Dim UDC2 As String
        Dim PCInitiate As Integer
        '--------------------------------
        Dim InstallationPath As String
        Const strEmptyHeading As String = ""
        Dim strPrintHeading As String
        If UI Is Nothing Then
            GoTo ERR_trap_filelabel
        End If
        ' Reads the install folder, falling back to a fixed default path when the key is missing.
        ' The suggested report name is built under its Log subfolder.
        InstallationPath = UI.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        UI = Nothing
        Dim DateStart As Date
        Dim DateEnd As Date
        DateStart = CSDate1.Value
        DateEnd = CSDate0.Value
        ' The start is cut back to midnight by subtracting its own hour, minute and second, so
        ' 14:35:20 on 3 March becomes 00:00:00 on 3 March. Milliseconds are not removed.
        DateStart = DateStart.AddHours(-DateStart.Hour)
        DateStart = DateStart.AddMinutes(-DateStart.Minute)
        DateStart = DateStart.AddSeconds(-DateStart.Second)
        DateEnd = DateEnd.AddHours(-DateEnd.Hour)
        DateEnd = DateEnd.AddMinutes(-DateEnd.Minute)
        DateEnd = DateEnd.AddSeconds(-DateEnd.Second)
        ' The end is first cut to midnight the same way and then pushed to 23:59:59 of the same
        ' day, so 09:10:05 on 5 March becomes 23:59:59 on 5 March.
        DateEnd = DateEnd.AddHours(23)
        DateEnd = DateEnd.AddMinutes(59)
        DateEnd = DateEnd.AddSeconds(59)
        ' When the start is later than the end, both pickers are reset to two days back and one
        ' day ahead, and the method leaves without writing anything. The user must run the report
        ' again.
        If (Not IsDBNull(DateStart) Or Not IsDBNull(DateEnd)) And DateStart > DateEnd Then
            MsgBox(I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            CSDate1.Value = Now.AddDays(-2)
            CSDate0.Value = Now.AddDays(1)
            DateEnd = CSDate1.Value
            DateStart = CSDate0.Value
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        Dim comInfo() As String
        ' The loop reads these columns back by name, so any change to an alias here (state2,
        ' users_name, CommPhone, PCInitiate) needs the same change below.
        Sql = "SELECT Subscriber.account_number, Subscriber.last_name, Subscriber.first_name, Subscriber.zip, "
        Sql = Sql & "Subscriber.Business, Subscriber.user_field1, Subscriber.user_field2, Subscriber.Account_id,"
        '----12/30/05
        Sql = Sql & "Subscriber.panel_ID , "
        '----12/30/05
        Sql = Sql & "Panel.panel_type_rev_id , Subscriber.receiver_group, Panel.Last_Upload, Panel.Last_Download, panel.panel_phone, "
        Sql = Sql & "Panel.NetworkDeviceMACAddr As NetworkDeviceMACAddr, Panel.Last_Upload as Date_Time, Unattended_Batch_ID, "
        Sql = Sql & "Start_DateTime, End_DateTime, Retry_count, last_Attempt_DateTime,Unattended_Batches.State, "
        ' gODBC selects the SQL Server dialect. There a CASE maps each State from 0 to 9 to a
        ' label named state2; any other number gives NULL, which prints as an empty status.
        If gODBC Then
            '*** Sqlserver provider cannot use continuation character (_) after 'cases'
            Sql = Sql & "'state2' = case when Unattended_Batches.State = 0  then 'Pending' when Unattended_Batches.State = 1  then 'ReScheduling' when Unattended_Batches.State = 2  then 'Processing' when Unattended_Batches.State = 3  then 'Finished' when Unattended_Batches.State = 4  then 'Failed' when Unattended_Batches.State = 5  then 'Priority' when Unattended_Batches.State = 6  then 'Finished with Info' when Unattended_Batches.State = 7  then 'Callback' when Unattended_Batches.State = 8  then 'Expired' when Unattended_Batches.State = 9  then 'Retry' end"
        Else
            ' The other dialect uses choose(), which counts from 1, hence State+1. For example,
            ' State 4 picks the fifth label, 'Failed'.
            Sql = Sql & "choose(Unattended_Batches.State+1, 'Pending', 'ReScheduling', 'Processing', 'Finished', 'Failed', 'Priority', 'Finished with Info', 'Callback', 'Expired', 'Retry') as state2"
        End If
        Sql = Sql & " , Users.name AS users_name,Unattended_Batches.Panel_Phone_Number as CommPhone, "
        '--12/30/05
        Sql = Sql & "Unattended_Batches.PC_Initiated as PCInitiate "
        '--12/30/05
        Sql = Sql & "FROM ( panel INNER JOIN Subscriber "
        ' The fastfirstrow table hint is SQL Server syntax, so it is added only in that dialect.
        If gODBC Then
            Sql = Sql & " (fastfirstrow)"
        End If
        ' The LEFT JOIN keeps jobs that have no matching user. Their users_name is null, so the
        ' Operator column stays empty.
        Sql = Sql & "ON panel.Panel_ID = Subscriber.panel_ID) INNER JOIN (Unattended_Batches LEFT JOIN users "
        Sql = Sql & "ON Unattended_Batches.User_ID = users.User_ID) ON subscriber.account_id = Unattended_Batches.account_id "
        ' Only subscribers with status 1 are reported, and only jobs not tied to a group (group_id
        ' 0 or null).
        Sql = Sql & "WHERE Subscriber.subscriber_status = 1 and (unattended_batches.group_id = 0 or "
        Sql = Sql & " unattended_batches.group_id is null) "

        ' States 0, 1, 5, 7, 8 and 9 qualify on any retry count, while 2, 3, 4 and 6 need
        ' Retry_count above 1. Together with the Retry_count >= 1 test below, a Finished (3) job
        ' with one retry is left out, but one with two retries is listed.
        Sql = Sql & "AND (Unattended_Batches.state IN (0,1,5,7,8,9) OR "
        Sql = Sql & " (Unattended_Batches.state IN (3,6,2,4) AND Retry_count > 1)) "
        ' BETWEEN includes both ends, which is why the end date was pushed to 23:59:59. The stored
        ' times are UTC, so the picked local dates are turned into UTC for the SQL text.
        Sql = Sql & "AND (Unattended_Batches.last_Attempt_DateTime BETWEEN " & ODBC_DateToSQL(DateStart.ToUniversalTime) & " AND " & ODBC_DateToSQL(DateEnd.ToUniversalTime) & ""
        Sql = Sql & " AND Retry_count >= 1) "
        ' Rows come out ordered by receiver group and then account number, which fixes their order
        ' and serial numbers in the file.
        Sql = Sql & "ORDER BY Subscriber_status, Subscriber.receiver_group, Subscriber.account_number "
        comInfo = CmbPortdetails.Text.Split("_"c)
        CurrentAlias = Trim(txthostname.Text)
        '/********************************************************************************************/
        '/*       Destination file should be excel file                                              */
        '/*                                                                                          */
        '/********************************************************************************************/
        cmnSaveSave.Filter = "Excel Documents(*.Xls)|*.Xls"
        ' This is only a suggested name. The dialog can return any path, and its filter offers
        ' only .Xls.
        cmnSaveSave.FileName = InstallationPath & "\Log\UnattendedJobReportJobNotCompleted"
        bytAns = cmnSaveSave.ShowDialog()
        ' Cancel goes straight to the cleanup label, so no file is opened or written.
        If bytAns = System.Windows.Forms.DialogResult.Cancel Then
            GoTo ERR_trap_filelabel
        End If

        ' FreeFile gives an unused file number, and every PrintLine below writes through it.
        fs = FreeFile
        FileOpen(fs, cmnSaveSave.FileName, OpenMode.Output)
        ' A name not ending in XLS (case ignored) gets dash separator lines, while an .xls name
        ' gets blank ones. For example, 'jobs.txt' gets dashes and 'Jobs.XLS' gets blank lines.
        If UCase(VB.Right(cmnSaveSave.FileName, 3)) <> "XLS" Then
            strPrintHeading = strHeading
        Else
            strPrintHeading = strEmptyHeading
        End If

        Cursor.Current = Cursors.WaitCursor
        PrintLine(fs, strPrintHeading)
        PrintLine(fs, " This report provides the details of all the jobs that did not finish at first attempt. The report is generated based on the last communication date.")
        PrintLine(fs, "Report Date: " & VB.vbTab & DateTime.Now.ToString("F"))
        PrintLine(fs, "Database Name: " & VB.vbTab & g_DbName)
        PrintLine(fs, "User: " & VB.vbTab & UCase(gObjCurrentOperator.Name))
        PrintLine(fs, strPrintHeading)
        ' The header shows the pickers' displayed text, not the normalized range used in the
        ' query.
        PrintLine(fs, "Start Date: " & VB.vbTab & CSDate1.Text)
        PrintLine(fs, "End Date: " & VB.vbTab & CSDate0.Text)
        PrintLine(fs, strPrintHeading)
        PrintLine(fs, strPrintHeading)
        PrintLine(fs, "" & VB.vbTab & VB.vbTab & "           " & strReportTitle)
        PrintLine(fs, strPrintHeading)
        ' Fills UDC1 and UDC2 with the captions that head the columns carrying user_field1 and
        ' user_field2.
        Call UserDefinedCaptions(UDC1, UDC2)
        ' The column order here must match the value order in both PrintLine calls in the loop.
        ' The Space padding only widens the headings.
        PrintLine(fs, "Sl. No." & VB.vbTab & "Rcvr-Acct #" & Space(8) & VB.vbTab & "Start Date Time" & Space(8) & VB.vbTab & "End Date Time" & Space(8) & VB.vbTab & "Status" & Space(16) & VB.vbTab & "Last Attempt" & Space(8) & VB.vbTab & "Operator" & Space(8) & VB.vbTab & "Panel Name" & Space(8) & VB.vbTab & "Last Name" & Space(16) & VB.vbTab & "RetryCount" & VB.vbTab & "Zip Code" & Space(8) & VB.vbTab & "Business" & Space(8) & VB.vbTab & "Panel Phone" & VB.vbTab & Space(8) & UDC1 & VB.vbTab & UDC2 & Space(8) & VB.vbTab & "Mode of Commmunication")

        brs2Load = New DataSet
        ' GetDownloadRecords1 runs the query. A Nothing result or an empty first table skips the
        ' loop, leaves c1 at 0 and leads to the no-data message.
        brs2Load = GetDownloadRecords1(Sql)
        If Not brs2Load Is Nothing Then
            If brs2Load.Tables(0).Rows.Count > 0 Then
                For j = 0 To brs2Load.Tables(0).Rows.Count - 1
                    SubscriberPanel = New Subscriber_Panel_structure
                    ' Populate Records from Subscriber Table
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("account_number")) Then
                        CustomerAcct = CStr(brs2Load.Tables(0).Rows(j).Item("account_number"))
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("last_name")) Then
                        CustomerName = CStr(brs2Load.Tables(0).Rows(j).Item("last_name"))
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("zip")) Then
                        Zipcode = brs2Load.Tables(0).Rows(j).Item("zip")
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("Business")) Then
                        CustomerBusiness = brs2Load.Tables(0).Rows(j).Item("Business")
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("user_field1")) Then
                        userdefined1 = brs2Load.Tables(0).Rows(j).Item("user_field1")
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("user_field2")) Then
                        userdefined2 = brs2Load.Tables(0).Rows(j).Item("user_field2")
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("panel_type_rev_id")) Then
                        Panelbox = brs2Load.Tables(0).Rows(j).Item("panel_type_rev_id")
                        ' The raw panel_type_rev_id is replaced by the text that PanelName returns
                        ' for it.
                        Panelbox = PanelName(Panelbox)
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("receiver_group")) Then
                        ReceiverGroup = brs2Load.Tables(0).Rows(j).Item("receiver_group")
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("panel_phone")) Then
                        CommPhone = brs2Load.Tables(0).Rows(j).Item("panel_phone")
                    End If

                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("Start_DateTime")) Then
                        TempStartTime = brs2Load.Tables(0).Rows(j).Item("Start_DateTime")

                    End If

                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("End_DateTime")) Then
                        TempEndTime = brs2Load.Tables(0).Rows(j).Item("End_DateTime")
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("Retry_count")) Then
                        RetryCount = brs2Load.Tables(0).Rows(j).Item("Retry_count")
                    End If

                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("last_Attempt_DateTime")) Then
                        TempLastUpload = brs2Load.Tables(0).Rows(j).Item("last_Attempt_DateTime")

                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("state2")) Then
                        state2 = brs2Load.Tables(0).Rows(j).Item("state2")
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("users_name")) Then
                        ContactedBy = brs2Load.Tables(0).Rows(j).Item("users_name")
                    End If
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("CommPhone")) Then
                        ' ContactStatus holds the batch's phone number only long enough to choose
                        ' the communication mode below. The printed Panel Phone column comes from
                        ' panel_phone instead.
                        ContactStatus = brs2Load.Tables(0).Rows(j).Item("CommPhone")
                    End If

                    '----12/30/05------------
                    If Not IsDBNull(brs2Load.Tables(0).Rows(j).Item("PCInitiate")) Then
                        PCInitiate = brs2Load.Tables(0).Rows(j).Item("PCInitiate")
                    End If
                    ' The mode is TCP/IP only when the batch phone is blank or '-' and
                    ' PC_Initiated is non-zero. For example, phone '-' with PCInitiate 1 gives
                    ' TCP/IP, while a real number, or PCInitiate 0, gives Dial up.
                    If (Trim(ContactStatus) = "-" Or Trim(ContactStatus) = "") And (Not (CDbl(Trim(PCInitiate)) = 0)) Then
                        ContactStatus = "TCP/IP"
                    Else
                        ContactStatus = "Dial up"
                    End If
                    StartTimeMDY = New Date
                    EndTimeMDY = New Date
                    LastAttemptDateTimeMDY = New Date
                    StartTimeMDY = TempStartTime
                    EndTimeMDY = TempEndTime
                    LastAttemptDateTimeMDY = TempLastUpload


                    ' A last attempt still equal to DateTime.MinValue means the column was null,
                    ' because the value was reset to New Date. In that case the Last Attempt
                    ' column is printed as spaces instead of a converted date.
                    If TempLastUpload.CompareTo(DateTime.MinValue) = 0 Then

                        ' The serial number is c1+1, so lines are numbered from 1. The receiver
                        ' group and account are joined by '-' and a non-breaking space (Chr(160)),
                        ' and Chr(160) also precedes the phone.
                        PrintLine(fs, CStr(c1 + 1) & VB.vbTab & ReceiverGroup & "-" & Chr(160) & CustomerAcct & VB.vbTab & CStr(StartTimeMDY.ToLocalTime) & VB.vbTab & CStr(EndTimeMDY.ToLocalTime) & VB.vbTab & state2 & VB.vbTab & "                     " & VB.vbTab & ContactedBy & VB.vbTab & Panelbox & VB.vbTab & CustomerName & VB.vbTab & RetryCount & VB.vbTab & Zipcode & VB.vbTab & CustomerBusiness & VB.vbTab & Chr(160) & CommPhone & VB.vbTab & userdefined1 & VB.vbTab & userdefined2 & VB.vbTab & ContactStatus)
                    Else
                        ' The stored times are UTC. ToLocalTime (a value of unspecified Kind counts
                        ' as UTC) prints them in the machine's time, as the date range was picked.
                        PrintLine(fs, CStr(c1 + 1) & VB.vbTab & ReceiverGroup & "-" & Chr(160) & CustomerAcct & VB.vbTab & CStr(StartTimeMDY.ToLocalTime) & VB.vbTab & CStr(EndTimeMDY.ToLocalTime) & VB.vbTab & state2 & VB.vbTab & CStr(LastAttemptDateTimeMDY.ToLocalTime) & VB.vbTab & ContactedBy & VB.vbTab & Panelbox & VB.vbTab & CustomerName & VB.vbTab & RetryCount & VB.vbTab & Zipcode & VB.vbTab & CustomerBusiness & VB.vbTab & Chr(160) & CommPhone & VB.vbTab & userdefined1 & VB.vbTab & userdefined2 & VB.vbTab & ContactStatus)
                    End If

                    ' Clearing every per-row value here is what stops a null column from repeating
                    ' the previous row's data.
                    CustomerAcct = ""
                    CustomerName = ""
                    Zipcode = ""
                    CustomerBusiness = ""
                    userdefined1 = ""
                    userdefined2 = ""
                    Panelbox = ""
                    ReceiverGroup = ""
                    CommPhone = ""
                    TempStartTime = New Date
                    TempEndTime = New Date
                    RetryCount = 0
                    TempLastUpload = New Date
                    state2 = ""
                    ContactedBy = ""
                    ContactStatus = ""

                    PCInitiate = 0
                    c1 = c1 + 1
                Next
            End If
        End If
        'When no records to export display message and exit
        If c1 = 0 Then
            ' This message appears whenever no row was written, including when the query returned
            ' no DataSet. The file, holding only its header lines, stays on disk.
            MsgBox("There are no active Customer data available in Compass...", MsgBoxStyle.OkOnly, "Unattended Job Details - Report")
            FileClose(fs)
        Else
            MsgBox("Unattended Job Details has been Successfully Exported..." & "             " & vbCr & "File Name: " & cmnSaveSave.FileName, MsgBoxStyle.OkOnly, "Unattended Job Details - Report")
            FileClose(fs)
        End If
        FileClose(fs)

' Normal completion, Cancel and the Case Else error path all end here, so the wait cursor set
' earlier is put back.
ERR_trap_filelabel:
        Cursor.Current = Cursors.Default
        Exit Sub

		'-----------------------------------------------

ERR_trap:
        Select Case Err.Number
            Case 9 ' Sub Script out of Range - Resume Next
                Resume Next
            ' Error 70 is VB's permission-denied error, raised here when FileOpen cannot open the
            ' chosen file. After the message the method ends.
            Case 70
                MsgBox("File is already opened. Please close and retry", MsgBoxStyle.OkOnly, "File Open")
            ' Error 32755 gets no message, and the method simply returns.
            Case 32755

            ' Any other error closes the file number, shows Err.Description and resumes at the
            ' cleanup label, which restores the cursor.
            Case Else
                ' If dest is file then close it.
                FileClose(fs)
                MessageBox.Show(Err.Description, "Viewer Generate Report Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Resume ERR_trap_filelabel
                Resume
        End Select
    End Sub
End Class
