' Shows a batch's commands, or its activity (error) log, in one list box, and prints that list.
' Two radio options pick the view, and OptTable_Click queries the database through
' GetDownloadRecords. It caches the rows in the form's parallel arrays, then rebuilds lstResults
' and the print text from them. The load_results and load_errors flags keep each query to one run
' until btnRefresh_Click clears them and clicks the checked option again. Printing goes through
' PrintDocument1, whose PrintPage handler is attached in Load and pages through lstResults using
' counters that cmdPrintLog_Click resets before each job.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmUBCommands
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the help map loaded in Load; ApplyHelpID reads it again for each control.
    ''' </summary>
    Dim xmlDoc As New XmlDocument()
    ''' <summary>
    ''' The Windows list box message that sets how wide the horizontal scroll range is, sent by
    ''' SetListboxScrollbar.
    ''' </summary>
    Const LB_SETHORIZONTALEXTENT As Integer = &H194
    ''' <summary>
    ''' Number of command rows loaded; entries 0 to mCount - 1 of the four command arrays below are
    ''' filled.
    ''' </summary>
    Dim mCount As Short
    ''' <summary>
    ''' The command arrays are parallel: one index is one command row, in the order the query
    ''' returned it.
    ''' </summary>
    Dim mText_Message() As String
    Dim mPartition() As Short
    Dim mResult() As String
    Dim mUnattended_Batch_Command_ID() As Integer
    ''' <summary>
    ''' Grows in steps of 16 and is never trimmed, so merror_count, not UBound, gives how many error
    ''' rows are filled.
    ''' </summary>
    Dim mError_Text() As String
    ''' <summary>
    ''' Holds the error texts of the rows shown, at most 1024, indexed from 0 in display order.
    ''' </summary>
    Dim mError_TextMore() As String
    Dim mError_Date_Time() As Date
    Dim merror_count As Short
    ''' <summary>
    ''' Shared by both views: it holds the print text of whichever view was filled last, so its
    ''' contents change with the option chosen.
    ''' </summary>
    Dim merror_print_text() As String
    ''' <summary>
    ''' Print positions shared by the page routines: tabs(1) and tabs(2) are the left and right
    ''' edges, and tabs(3) is the top of the body.
    ''' </summary>
    Dim tabs() As Single
    ''' <summary>
    ''' Set to True once more than 1024 error rows were read and only the newest 1024 are listed.
    ''' </summary>
    Dim mMoreThan1024 As Short
    ''' <summary>
    ''' Index of the next list row to print; it persists across PrintPage calls so each page carries
    ''' on where the last one stopped.
    ''' </summary>
    Dim numLstResultsCount As Integer = 0
    Dim numPageNumber As Integer = 0
    ''' <summary>
    ''' Cache flags: while set, OptTable_Click reuses the stored arrays instead of querying again.
    ''' </summary>
    Dim load_results As Short
    Dim load_errors As Short

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Chooses the printer and starts a print job that draws the list currently shown.
    ''' </summary>
    Private Sub cmdPrintLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintLog.Click
        On Error GoTo cmdPrintLog_Click_Error

        print_482_error_flag = 0

        Dim aCommonUtility As New COMPASSCOMMONUTILLib.CompassCommonUtilClass
        Dim aIniFileReader As New SystemUtilityDNET.clsIniFile
        Dim defaultPrinter As String = ""
        Dim preferredPrinter As String = ""

        aCommonUtility.GetDefaultPrinterName(defaultPrinter)
        ' The ini value wins; with no entry the system default name read above comes back, so
        ' preferredPrinter is empty only if both are empty.
        preferredPrinter = Trim(aIniFileReader.ini_get("PrinterInfo", "CompassDefaultPrinter", defaultPrinter)) 'Return the Preferred printer or the Default printer.
        If preferredPrinter <> vbNullString Then aCommonUtility.SetDefaultPrinter(preferredPrinter) 'Set the printer prior to printing.

        ' Both counters must be zero before Print, or the PrintPage handler would start part way
        ' down the list and with a wrong page number.
        numLstResultsCount = 0
        numPageNumber = 0
        PrintDocument1.PrinterSettings.PrinterName = preferredPrinter
        ' A StandardPrintController prints without the progress dialog that PrintDocument shows by
        ' default.
        PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController()
        ' Runs InformationLog_PrintInformation once per page until it leaves HasMorePages False.
        PrintDocument1.Print()

        Exit Sub

        Dim s_panel As String

        If FrmCustomer.tg_customer.CurrentRow IsNot Nothing Then
            s_panel = FrmCustomer.tg_customer.Rows(FrmCustomer.tg_customer.CurrentRow.Index).Cells("Panel Name").Value
        Else
            s_panel = ""
        End If

        print_result_log(merror_print_text, s_panel)

return_from_cmdPrintLog:
        Exit Sub
cmdPrintLog_Click_Error:
        Select Case Err.Number
            Case 5   'user's choice to cancel the print -- just return 
                GoTo return_from_cmdPrintLog
            Case Else
                ' Any other error is reported, then control goes back to the exit label.
                DisplayErrorMsg(Err.Number, Err.Description, "cmdPrintLog_Click")
        End Select
        Resume return_from_cmdPrintLog
        Resume
    End Sub

    Private Sub frmUBCommands_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

    End Sub
    ''' <summary>
    ''' Prepares the form, wires context help and fills the list with the commands view.
    ''' </summary>
    Private Sub frmUBCommands_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Attached here and never detached, so each Print call on PrintDocument1 draws through
        ' this handler.
        AddHandler PrintDocument1.PrintPage, AddressOf InformationLog_PrintInformation

        Call CenterForm(Me)
        Call SetI8NModule("Shell32", "Viewer")
        LoadInitStrings(Me)
        Call HelpViewer.HelpViewer_Initialize()
        HelpViewer.GenerateHelpIds(Me, 0)
        HelpViewer.SubClassingControlsKeyDown(Me)
        Call SetListboxScrollbar(lstResults)
        lblPartition.Text = ""
        LoadInitStrings(Me)

        Dim _iniFile As New SystemUtilityDNET.clsIniFile
        ' Falls back to the default folder when the ini has no help path; both the help file and
        ' the XML map are read from that folder.
        Dim helpFilePath As String = _iniFile.ini_get("helpfileinfo", "helpfilepath", "c:\compass")
        HelpProvider1.HelpNamespace = helpFilePath & "\Compass20Help.chm"
        xmlDoc.Load(helpFilePath & "\compass2Help_view.xml")
        ' The form's Name is put straight into the XPath, so the map must have a ParentForm entry
        ' with exactly that name.
        Dim parentFormNode As XmlNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" & Name & "']")
        If parentFormNode Is Nothing Then
            'not found.
        Else
            Dim helpID As String = If(parentFormNode.Attributes("HelpTopicID") Is Nothing, Nothing, parentFormNode.Attributes("HelpTopicID").Value)
            If helpID Is Nothing Then
                'not found.
            Else
                HelpProvider1.SetHelpKeyword(Me, helpID)
                HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)
            End If

            ' Runs even when the form node lacks a topic id, so its controls can still get their
            ' own.
            ApplyHelpID(parentFormNode, Me)
        End If

        Try
            _optTable_0.Checked = True
            ' No command rows are loaded yet when the form opens, so the handler is called
            ' directly to fill the list.
            If mCount = 0 Then Call OptTable_Click(_optTable_0, New System.EventArgs())
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shuts down the help viewer before the form's resources are released.
    ''' </summary>
    Private Sub frmUBCommands_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        HelpViewer.HelpViewer_ShutDown()
        Dispose()
    End Sub

    ''' <summary>
    ''' Fills lstResults for the chosen option, loading from the database on the first use of each
    ''' view and from the arrays after that.
    ''' </summary>
    Private Sub OptTable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optTable_1.Click, _optTable_0.Click
        ' Static, so the company id found on the first call is reused by every later call on this
        ' form.
        Static Company_ID As Integer
        If eventSender.Checked Then

            ' The index is the last character of the sender's name: "_optTable_0" gives 0
            ' (commands) and "_optTable_1" gives 1 (activity log).
            Dim Index As Short = CInt(CType(eventSender, System.Windows.Forms.RadioButton).Name.Substring(CType(eventSender, System.Windows.Forms.RadioButton).Name.Length - 1).ToString)
            On Error GoTo optTable_Click_Error

            Dim command_ID As Integer
            Dim t_commandtext As String
            Dim lCommand_ID As Integer
            Dim t_partition As Short
            Dim t_str As String
            Dim lResult As Short
            Dim strSQL_UB_Batch As String
            Dim aRecordSet As ADODB.Recordset
            Dim lCount As Short
            Dim command_result As String
            Dim t_result As Short
            Dim i_StartDate As Object
            Dim k_EndDate As Object
            Dim aTempDate As Date
            Dim strTemp As String
            Dim nCount As Short
            Dim retryCount As Short
            Dim isDownloadPanel As Boolean
            Dim lViewhStmt As Integer
            Dim dateShown As Short
            Dim Element As Short
            Dim SubscriberSelected As Object
            Dim panelNameId As Long
            Dim temp_str As String
            Dim dateCompare As Short
            Dim mToCount As Short
            Dim mFromCount As Short
            Dim lEndPause As Double

            ' Starts at -1, so a row that never sets the result does not count as a zero (marked)
            ' result.
            t_result = -1
            i_StartDate = FrmCustomer.StartDate
            ' A year more than 50 away from the current one is shifted forward a century, then the
            ' time of day is cut off so the range starts at midnight.
            If Math.Abs(Year(Now) - Year(i_StartDate)) > 50 Then
                i_StartDate = DateAdd(Microsoft.VisualBasic.DateInterval.Year, 100, i_StartDate)
            End If
            If Hour(i_StartDate) = 0 And Minute(i_StartDate) = 0 And Second(i_StartDate) = 0 Then
            Else
                i_StartDate = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, -Hour(i_StartDate), i_StartDate)
                i_StartDate = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, -Minute(i_StartDate), i_StartDate)
                i_StartDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -Second(i_StartDate), i_StartDate)
            End If
            k_EndDate = FrmCustomer.EndDate
            If Math.Abs(Year(Now) - Year(k_EndDate)) > 50 Then
                k_EndDate = DateAdd(Microsoft.VisualBasic.DateInterval.Year, 100, k_EndDate)
            End If
            ' An end date at midnight is moved to 23:59:59 so the BETWEEN filter on the errors
            ' takes in the whole last day.
            If Hour(k_EndDate) = 0 And Minute(k_EndDate) = 0 And Second(k_EndDate) = 0 Then
                k_EndDate = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, 23, k_EndDate)
                k_EndDate = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, 59, k_EndDate)
                k_EndDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, 59, k_EndDate)
            End If
            ' Looked up only while Company_ID is still zero; an id beyond the revision table
            ' leaves it zero.
            If Company_ID = 0 And UBound(gSubscriberPanel) > 0 Then
                Call LogTraceInfo(0, "View.exe -> frmCustomer->cmdrefresh_click", "Within If Company_ID = 0 And UBound(gSubscriberPanel) > 0 Then")
                Element = SubscriberSelected
                Call LogTraceInfo(0, "View.exe -> frmCustomer->cmdrefresh_click", "b4 assigning to company_ID")
                Call LogTraceInfo(0, "View.exe -> frmCustomer->cmdrefresh_click", "gSubscriberPanel(Element).panel_type_rev_id = " & gSubscriberDetails.panel_type_rev_id)
                If gSubscriberDetails.panel_type_rev_id <= UBound(Panel_type_Rev_Text) Then
                    Company_ID = Panel_type_Rev_Text(gSubscriberDetails.panel_type_rev_id).Company_ID
                Else
                    Company_ID = 0
                End If
            End If

            Dim ds As New System.Data.DataSet
            ' panelNameId stays zero when the revision id is outside the table, so the panel is
            ' treated as a non-download panel.
            If gSubscriberDetails.panel_type_rev_id <= UBound(Panel_type_Rev_Text) Then
                panelNameId = Panel_type_Rev_Text(gSubscriberDetails.panel_type_rev_id).panel_name_id
            End If
            ' Panels whose name id is in this fixed set read their commands from the download
            ' tables instead of the unattended batch tables.
            Select Case panelNameId
                Case 312, 137, 302, 303, 304, 314, 143, 145, 146, 313, 172, 147, 144, _
                    345, 344
                    isDownloadPanel = True
            End Select

            If Index = 0 Then
                If Not load_results Then
                    If isDownloadPanel Then
                        'Join the download commands to their results and failures.
                        strSQL_UB_Batch = "SELECT Download_Commands_ID, Download_Commands.command_description, Download_Commands.Command_ID"
                        ' LEFT JOINs keep every command of the batch, even one with no result or
                        ' failure row, so those fields may come back null.
                        strSQL_UB_Batch = strSQL_UB_Batch & ",Download_Results.Date_Time_End, Download_Results.Result,Failed_Batch_Commands.Failure_Reason"
                        strSQL_UB_Batch = strSQL_UB_Batch & " FROM Download_Commands"
                        strSQL_UB_Batch = strSQL_UB_Batch & " Left JOIN Download_results"
                        strSQL_UB_Batch = strSQL_UB_Batch & " ON Download_Commands.Download_Batch_ID = Download_Results.Download_Batch_ID"

                        strSQL_UB_Batch = strSQL_UB_Batch & " LEFT JOIN Failed_Batch_Commands"
                        strSQL_UB_Batch = strSQL_UB_Batch & " ON (Download_Results.Download_Result_ID = Failed_Batch_Commands.Download_Result_ID "
                        strSQL_UB_Batch = strSQL_UB_Batch & " AND Download_Commands.Command_ID = Failed_Batch_Commands.Command_ID)"

                        strSQL_UB_Batch = strSQL_UB_Batch & " WHERE Download_Commands.Download_Batch_ID = " & gUnattended_batch_id
                    Else
                        ' Non-download panels keep their commands in run order through the
                        ' sequence column.
                        strSQL_UB_Batch = "SELECT Unattended_Batch_Command_ID, command_text, partition, results_text_message, results_success, results_DateTime"
                        strSQL_UB_Batch = strSQL_UB_Batch & " FROM Unattended_Batch_Commands"
                        strSQL_UB_Batch = strSQL_UB_Batch & " WHERE Unattended_Batch_ID = " & gUnattended_batch_id
                        strSQL_UB_Batch = strSQL_UB_Batch & " ORDER BY sequence"
                    End If

                    mCount = 0

                    aRecordSet = GetDownloadRecords(strSQL_UB_Batch)

                    While Not aRecordSet.EOF
                        ' Capacity grows 16 slots at a time: at mCount 0 the arrays reach index
                        ' 15, at 16 they reach 31, and so on.
                        If (mCount And 15) = 0 Then
                            ReDim Preserve mUnattended_Batch_Command_ID(mCount + 15)
                            ReDim Preserve mResult(mCount + 15)
                            ReDim Preserve mText_Message(mCount + 15)
                            ReDim Preserve mPartition(mCount + 15)
                            ReDim Preserve merror_print_text(mCount + 15)
                        End If
                        mCount = mCount + 1
                        If isDownloadPanel Then
                            lCommand_ID = aRecordSet.Fields("Download_Commands_id").Value
                            t_commandtext = "" & aRecordSet.Fields("command_description").Value
                            command_ID = aRecordSet.Fields("command_id").Value
                            ' Null fields take defaults: an empty message, no date (Date's default
                            ' value) and a result of zero.
                            If Not IsDBNull(aRecordSet.Fields("Failure_Reason").Value) Then
                                command_result = aRecordSet.Fields("Failure_Reason").Value
                            Else
                                command_result = vbNullString
                            End If
                            If Not IsDBNull(aRecordSet.Fields("Date_Time_End").Value) Then
                                aTempDate = aRecordSet.Fields("Date_Time_End").Value        ' ok - not critical variables
                            Else
                                aTempDate = Nothing
                            End If
                            If Not IsDBNull(aRecordSet.Fields("Result").Value) Then
                                t_result = aRecordSet.Fields("Result").Value  ' ok - not critical variables
                            Else
                                t_result = 0
                            End If
                        Else
                            lCommand_ID = aRecordSet.Fields("Unattended_batch_command_id").Value
                            t_commandtext = "" & aRecordSet.Fields("command_text").Value
                            If Not IsDBNull(aRecordSet.Fields("partition").Value) Then
                                t_partition = aRecordSet.Fields("partition").Value
                            Else
                                t_partition = 0
                            End If

                            If Not IsDBNull(aRecordSet.Fields("results_DateTime").Value) Then
                                aTempDate = aRecordSet.Fields("results_DateTime").Value
                            Else
                                aTempDate = Nothing
                            End If
                            command_result = "" & aRecordSet.Fields("results_text_message").Value
                            t_result = aRecordSet.Fields("results_success").Value
                        End If
                        temp_str = ""
                        ' A star marks a row whose result is zero, or, for company ids 3 and 40, a
                        ' row that has a result message.
                        If (Company_ID = 3 Or Company_ID = 40) And Len(command_result) > 0 Then
                            temp_str = "*"
                        ElseIf t_result = 0 Then
                            temp_str = "*"
                        End If
                        ' Row text is marker, tab, time, tab, command; a row with no date and a
                        ' zero result reads "*", tab, "-", tab, command text.
                        temp_str = temp_str & vbTab
                        ' Nothing as a Date is the type's default value, so a nonzero compare
                        ' means the row carried a real date.
                        dateCompare = aTempDate.CompareTo(Nothing)
                        If dateCompare <> 0 Then
                            Dim localTime As Date = aTempDate
                            ' ToLocalTime treats a value of unspecified kind as UTC, so stored
                            ' times are shown shifted to the local zone.
                            localTime = localTime.ToLocalTime
                            temp_str = temp_str & VB6.Format(localTime, "Long Time")
                            ' Only the date of the first dated row goes in the date label.
                            If Not dateShown Then
                                dateShown = True
                                lblDate.Text = "Date " & VB6.Format(localTime, "Medium Date")
                                lblDate.Visible = True
                            End If
                        Else
                            temp_str = temp_str & "-"
                        End If
                        temp_str = temp_str & vbTab
                        temp_str = temp_str & t_commandtext
                        mResult(mCount - 1) = temp_str
                        mUnattended_Batch_Command_ID(mCount - 1) = lCommand_ID
                        mText_Message(mCount - 1) = command_result
                        mPartition(mCount - 1) = t_partition
                        aRecordSet.MoveNext()
                    End While
                    aRecordSet.Close()
                    'UPGRADE_NOTE: Object aRecordSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                    aRecordSet = Nothing
                    ' Cuts the spare capacity so each array ends at mCount - 1; with no rows the
                    ' arrays are left as they were.
                    If mCount <> 0 Then
                        ReDim Preserve mUnattended_Batch_Command_ID(mCount - 1)
                        ReDim Preserve mResult(mCount - 1)
                        ReDim Preserve mText_Message(mCount - 1)
                        ReDim Preserve mPartition(mCount - 1)
                        ReDim Preserve merror_print_text(mCount - 1)
                    End If
                    load_results = True
                End If

                lstResults.Items.Clear()

                If mCount > 0 Then
                    ' Rebuilt every time this view is shown, since the activity view writes its
                    ' own text into the same array.
                    ReDim merror_print_text(mCount - 1)
                End If
                For lCount = 0 To mCount - 1
                    lstResults.Items.Add(New VB6.ListBoxItem(mResult(lCount), mUnattended_Batch_Command_ID(lCount)))
                    t_str = lCount + 1
                    ' Numbers are padded to two characters: row 3 gives " 3.     " and row 12
                    ' gives "12.     " before the row text.
                    If Len(t_str) = 1 Then t_str = " " & t_str
                    merror_print_text(lCount) = t_str & ".     " & mResult(lCount)
                Next lCount
                ' Printing is offered only when SUB_PRINT is set and there is at least one row.
                If SUB_PRINT Then
                    cmdPrintLog.Enabled = (mCount <> 0)
                Else
                    cmdPrintLog.Enabled = False
                End If
                GoTo select_first_item
            End If

            ' Errors are filtered by account when there is no batch id (account zero never
            ' matches), otherwise by batch, and always by the date range.
            If Not load_errors Then
                strSQL_UB_Batch = "SELECT Date_Time, Error_Text"
                strSQL_UB_Batch = strSQL_UB_Batch & " FROM Unattended_Errors"
                If gUnattended_batch_id = 0 Then
                    strSQL_UB_Batch = strSQL_UB_Batch & " WHERE Account_ID = " & gAccount_ID & " and Account_ID <> 0"
                Else
                    strSQL_UB_Batch = strSQL_UB_Batch & " WHERE Batch_ID = " & gUnattended_batch_id
                End If
                strSQL_UB_Batch = strSQL_UB_Batch & " AND Date_Time BETWEEN "
                ' The date literals use the syntax of the connected database type, ODBC or JET.
                If gODBC Then
                    strSQL_UB_Batch = strSQL_UB_Batch & ODBC_DateToSQL(i_StartDate)
                    strSQL_UB_Batch = strSQL_UB_Batch & " AND " & ODBC_DateToSQL(k_EndDate)
                Else
                    strSQL_UB_Batch = strSQL_UB_Batch & JET_DateToSQL(i_StartDate)
                    strSQL_UB_Batch = strSQL_UB_Batch & " AND " & JET_DateToSQL(k_EndDate)
                End If
                ' Unattended_Error_ID breaks ties, so errors logged in the same second keep a
                ' fixed order.
                strSQL_UB_Batch = strSQL_UB_Batch & " ORDER BY Date_Time, Unattended_Error_ID"

                merror_count = 0


                aRecordSet = GetDownloadRecords(strSQL_UB_Batch)

                While Not aRecordSet.EOF
                    ' Same 16-slot growth as the command arrays.
                    If (merror_count And 15) = 0 Then
                        ReDim Preserve mError_Date_Time(merror_count + 15)
                        ReDim Preserve mError_Text(merror_count + 15)
                        ReDim Preserve merror_print_text(merror_count + 15)
                    End If
                    merror_count = merror_count + 1
                    ' The next statement carries line label 200; an end-of-file error there is
                    ' caught by the handler, which jumps to the cleanup below.
                    mError_Date_Time(merror_count - 1) = aRecordSet.Fields("Date_Time").Value
200:                mError_Text(merror_count - 1) = aRecordSet.Fields("error_text").Value
                    aRecordSet.MoveNext()
                End While
                Call SetListboxScrollbar(lstResults)
            Else
                GoTo ignoreerrorcount
            End If

' Reached after the error loop, or from the handler on end of file at label 200; either way the
' errors are marked as loaded.
return_from_optTable_Click:
            aRecordSet.Close()
            'UPGRADE_NOTE: Object aRecordSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            aRecordSet = Nothing

            load_errors = True
ignoreerrorcount:
            lstResults.Items.Clear()
            mToCount = merror_count - 1
            ' With more than 1024 rows only the newest 1024 are listed: for 1500 rows, mToCount is
            ' 1499 and mFromCount is 476.
            If merror_count > 1024 Then 'ub commands only hold 1024 errors
                mMoreThan1024 = True
                mFromCount = mToCount - 1024 + 1
                Sprintf(strTemp, I18N(277, "The number of Activity entries has exceeded the '%s' limit.  Only showing the latest '%s' entries."), CStr(1023), CStr(1023))
                MsgBox(strTemp, MsgBoxStyle.Information, DOWNLOAD_CAPTION)

            Else
                mFromCount = 0
            End If
            If merror_count > 0 Then
                ' 1024 slots fit every row shown, since nCount runs from 0 and at most 1024 rows
                ' pass through the loop.
                ReDim merror_print_text(1023)
                ReDim mError_TextMore(1023)
            End If
            nCount = 0
            ' With no rows mToCount is -1, so the loop does not run and the list stays empty.
            For lCount = mFromCount To mToCount
                Dim tempDateTime As Date = mError_Date_Time(lCount)
                ' The local time is turned into its default string form by implicit conversion.
                temp_str = tempDateTime.ToLocalTime
                temp_str = temp_str & vbTab & mError_Text(lCount)
                lstResults.Items.Add(temp_str)
                mError_TextMore(nCount) = mError_Text(lCount)
                merror_print_text(nCount) = temp_str
                nCount = nCount + 1
            Next lCount
            Call SetListboxScrollbar(lstResults)
            If SUB_PRINT Then
                cmdPrintLog.Enabled = (merror_count <> 0)
            Else
                cmdPrintLog.Enabled = False
            End If

' Selects and focuses the first row so the list opens on its top entry.
select_first_item:
            If lstResults.Items.Count Then
                lstResults.SelectedIndex = 0
                lstResults.Focus()
            End If

            '--------- cleanup code ------------
return_from_error:
            ' Shared cleanup for the normal path and the handler: closes an open recordset and
            ' frees a nonzero statement handle.
            If aRecordSet IsNot Nothing Then
                If aRecordSet.State = ADODB.ObjectStateEnum.adStateOpen Then
                    aRecordSet.Close()
                End If
            End If
            If lViewhStmt Then lResult = mysqlFreeStmt(lViewhStmt, 1)
            Exit Sub

optTable_Click_Error:
            Select Case Err.Number
                Case 14    'End of file
                    Select Case Erl()
                        Case 200
                            GoTo return_from_optTable_Click
                        Case Else
                    End Select
                Case 3197            'Data has changed since fill command executed, just resume
                    Resume
                ' Lock conflicts are retried; after more than five tries the user chooses, and
                ' Retry restarts the count at 1.
                Case 3186, 3260
                    'This record is locked by another user. For this lab test program, inform them, and then forget it.
                    'For a real application, you would want to consider whether an error handler retry is proper
                    retryCount += 1
                    'at times legit data errors seem to get caught in this infinite loop
                    If retryCount > 5 Then
                        lResult = MsgBox(I18N(12, "Database busy, could not save, try again?"), MsgBoxStyle.Exclamation + MsgBoxStyle.RetryCancel, "optTable_Click")
                        If lResult = MsgBoxResult.Retry Then
                            retryCount = 1
                        Else
                            Resume return_from_error
                        End If
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    ' The pause is 1 to 4 seconds held as a fraction of a day: Rnd of 0.5 gives
                    ' (1.5 + 1) / 86400 days, or 2.5 seconds, with messages pumped while waiting.
                    lEndPause = Now.ToOADate + (3 * Rnd() + 1) / 86400
                    Do While Now <= Date.FromOADate(lEndPause)
                        System.Windows.Forms.Application.DoEvents()
                    Loop
                    ' Re-runs the statement that failed once the pause is over.
                    Resume
                Case Else
                    ' Other errors are shown with their number and text before cleanup.
                    MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "optTable_Click")
            End Select
            Resume return_from_error
            Resume
        End If
    End Sub
    ''' <summary>
    ''' Shows a message that printing the log is not supported, then returns.
    ''' </summary>
    Private Sub print_result_log(ByRef results() As String, ByRef panel_text As String)

        Dim cancel As Short
        Dim strOrientation As Short
        Dim Line1 As Single
        Dim mCommands As Integer
        Dim mPage As Short
        Dim current_line As Short
        Dim lResult As Short
        Dim strtemp As String
        Dim lLine As Short
        Dim printerForText As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer

        On Error GoTo print_result_log_Error

        MessageBox.Show("Print Log feature is not supported in this release.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub
        Dim talert_Tabs(9) As String

        ReDim tabs(9)

        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        strOrientation = SetDefaultPrinterOrientation(Me.Handle.ToInt32, 4)

        If InStr(printerForText.DeviceName, "Microsoft Office Document Image Writer") <= 0 Then
            printerForText.Orientation = VB6.PrinterObjectConstants.vbPRORLandscape 'only if not morfix
        End If

print_result_log_page_loop:
        If cancel Then GoTo return_from_print_result_log
        printerForText.DrawWidth = 6
        printerForText.ScaleTop = 0
        printerForText.ScaleHeight = 55
        printerForText.ScaleWidth = 110
        printerForText.ForeColor = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)
        'full size page title
        printerForText.ScaleHeight = printerForText.ScaleHeight + 3
        printerForText.ScaleTop = -3
        Call print_customer_heading_data()

        If print_482_error_flag Then GoTo return_from_print_result_log
        tabs(1) = 2
        printerForText.ScaleHeight = 73
        printerForText.ScaleWidth = 80
        If Len(results(0)) > 80 Then
            printerForText.ScaleWidth = Len(results(0)) + 2
        End If
        tabs(2) = printerForText.ScaleWidth - 2
        printerForText.CurrentY = printerForText.CurrentY + 2
        Line1 = printerForText.CurrentY
        printerForText.Line(False, tabs(1), printerForText.CurrentY - 0.1, True, tabs(2) - tabs(1), 1.1F, 14737632, True, True)
        printerForText.CurrentY = Line1
        talert_Tabs(1) = I18N(160, "Commands")
        If _optTable_1.Checked Then
            talert_Tabs(1) = I18N(161, "Activity Log")
        End If
        CenterPrint(talert_Tabs(1), printerForText.CurrentY - 0.4, tabs(1), tabs(2), "B", 12, "Arial", "Arial")
        printerForText.CurrentY = printerForText.CurrentY + 2

        Boxes((tabs(1)), 0, (tabs(2) - tabs(1)), (0.001), (6), 1, (0), 0, " ", develop)

        printerForText.DrawStyle = 5
        tabs(3) = printerForText.CurrentY

        'Print News
        For mCommands = 0 To UBound(results, 1)
            If results(lLine) <> vbNullString Then
                If (current_line And current_line Mod 64 = 0) Then
                    printerForText.CurrentY = tabs(3) + 0.2
                    If current_line < UBound(results, 1) - 1 Then
                        strtemp = "-" & mPage + 1 & "-"
                        CenterPrint(strtemp, (printerForText.ScaleTop + printerForText.ScaleHeight) - 1.5 * (printerForText.TextHeight("A")), 0, printerForText.ScaleWidth, "B", 10, "", "")
                        PrintData(panel_text, tabs(2), 0, True, 0, "R", 0, "", 0, "")
                        printerForText.NewPage()
                        Call print_result_log_1(talert_Tabs)
                        mPage = mPage + 1
                    End If
                End If
                If mCommands > UBound(results, 1) Then Exit For
                lLine = mCommands
                If (mCommands + 1) Mod 2 Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object tabs(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object tabs(2). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Line1 = printerForText.CurrentY
                    printerForText.Line(False, tabs(1), printerForText.CurrentY, True, tabs(2) - tabs(1), 1, 15790320, True, True)
                    printerForText.CurrentY = Line1
                End If
                If Len(results(lLine)) > 175 Then
                    Dim alert_line As String
                    Dim i As Short
                    Dim ok_to_add_space As Boolean
                    alert_line = ""
                    i = 0
                    ok_to_add_space = False
                    Do While i < Len(results(lLine))
                        alert_line = Mid(results(lLine), i + 1, 175)
                        If ok_to_add_space = False Then
                            ok_to_add_space = True
                        Else
                            alert_line = Space(35) & alert_line
                        End If
                        PrintData(alert_line, tabs(1) + 2, 0, True, 0, " ", 8, "", 0, "")
                        i = i + 175
                        printerForText.CurrentY = printerForText.CurrentY + 1
                        current_line = current_line + 1
                    Loop
                Else
                    PrintData(results(lLine), tabs(1) + 2, 0, True, 0, " ", 8, "", 0, "")
                    printerForText.CurrentY = printerForText.CurrentY + 1
                    current_line = current_line + 1
                End If
            End If
        Next mCommands

        'Print the last Page #
        printerForText.CurrentY = tabs(3)
        strtemp = "-" & mPage + 1 & "-"

        CenterPrint(strtemp, (printerForText.ScaleTop + printerForText.ScaleHeight) - 1.5 * (printerForText.TextHeight("A")), 0, printerForText.ScaleWidth, "B", 10, "", "")
        PrintData(panel_text, tabs(2), 0, True, 0, "R", 0, "", 0, "")
return_from_print_result_log:
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        printerForText.EndDoc()
        If strOrientation Then lResult = SetDefaultPrinterOrientation(Me.Handle.ToInt32, strOrientation)

        Exit Sub
print_result_log_Error:
        Select Case Err.Number
            Case 9       'out of bounds - empty event log
                If Erl() = 100 Then
                    MsgBox(I18N(162, "Event log is empty."), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "print_result_log")
                    GoTo return_from_print_result_log
                End If
            Case 482
                MsgBox(I18N(163, "There is no Default Printer.") & vbCr & I18N(164, "Please install it and try again."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Case Else
                GoTo return_from_print_result_log
        End Select
        Resume return_from_print_result_log
        Resume
    End Sub

    ''' <summary>
    ''' Draws the header of a follow-on page: customer heading, a shaded bar with the title from
    ''' temps(1), and a box, then stores the body's top in tabs(3).
    ''' </summary>
    Private Sub print_result_log_1(ByRef temps() As String)
        Dim cancel As Short
        Dim Line1 As Single
        Dim printerForText As New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
        On Error GoTo print_result_log_Error

        If cancel Then GoTo return_from_print_result_log
        printerForText.DrawWidth = 5
        printerForText.ScaleTop = 0
        printerForText.ScaleHeight = 55
        printerForText.ScaleWidth = 110

        'full size page title
        printerForText.ScaleHeight = printerForText.ScaleHeight + 3
        printerForText.ScaleTop = -3
        Call print_customer_heading_data()
        ' Edges are fixed at 2 and 108 here, unlike the first page, where the right edge follows
        ' the page width.
        tabs(1) = 2
        tabs(2) = 108
        printerForText.ScaleHeight = 73
        printerForText.CurrentY = printerForText.CurrentY + 2
        Line1 = printerForText.CurrentY
        printerForText.Line(False, tabs(1), printerForText.CurrentY - 0.2, True, tabs(2) - tabs(1), 1, 14737632, True, True)
        printerForText.CurrentY = Line1
        CenterPrint(temps(1), printerForText.CurrentY - 0.4, tabs(1), tabs(2), "B", 12, "Arial", "Arial")
        printerForText.CurrentY = printerForText.CurrentY + 2

        Boxes((tabs(1)), 0, (tabs(2) - tabs(1)), (0.001), (6), 1, (0), 0, " ", develop)
        tabs(3) = printerForText.CurrentY

return_from_print_result_log:
        Exit Sub
print_result_log_Error:
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "print_result_log_1")
        Resume return_from_print_result_log
        Resume
    End Sub
    ''' <summary>
    ''' Gives the list box a horizontal scroll range as wide as its widest item plus 10 pixels of
    ''' padding, so long rows can be scrolled into view.
    ''' </summary>
    Private Sub SetListboxScrollbar(ByRef objList As System.Windows.Forms.ListBox)
        On Error GoTo SetScroller_Error
        Dim nWidth As Integer
        Dim nSize As Short
        For nSize = 0 To objList.Items.Count - 1
            Dim nStringWidth As Integer
            ' Items are measured with the list box's own font so the range fits the drawn text; an
            ' empty list gives a width of 0.
            nStringWidth = 10 + TextRenderer.MeasureText(VB6.GetItemString(objList, nSize), objList.Font).Width
            If nWidth < nStringWidth Then nWidth = nStringWidth
        Next nSize
        SendMessage(objList.Handle.ToInt32, LB_SETHORIZONTALEXTENT, nWidth, 0)
return_from_SetListboxScrollBar:
        Exit Sub
SetScroller_Error:
        ' Any error leaves the scroll range as it was.
        GoTo return_from_SetListboxScrollBar
    End Sub

    ''' <summary>
    ''' PrintPage handler: draws the header, the footer and as many list rows as fit, and asks for
    ''' another page while rows remain.
    ''' </summary>
    Private Sub InformationLog_PrintInformation(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Each size is divided by 0.72 to cancel the 0.72 scale set below: 10 / 0.72 is about 13.9
        ' points, drawn at 10.
        Dim fontTitle As New Font("Arial", 10 / 0.72F, FontStyle.Bold)
        Dim fontValue As New Font("Arial", 8 / 0.72F)
        Dim fontRow As New Font(lstResults.Font.FontFamily, lstResults.Font.Size / 0.72F, lstResults.Font.Style, lstResults.Font.Unit)
        ' Hundredths of an inch as points scaled by 0.72, since Mono places text at its coordinates read as points
        ' whatever the page unit; the fonts are sized up to match. The scale is set, not added: Mono draws every page
        ' on one Graphics.
        e.Graphics.PageUnit = GraphicsUnit.Point
        e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
        Dim myBrush As Brush = Brushes.Black
        Const leftMargin As Integer = 30

        Dim myStringFormat As New StringFormat()
        myStringFormat.Alignment = StringAlignment.Near

        ' Counts pages across calls; cmdPrintLog_Click sets it back to zero before each job.
        numPageNumber = numPageNumber + 1
        Dim yPos As Integer = 100
        Try

            e.Graphics.DrawString("Rcvr-Acct#: ", fontTitle, myBrush, 30, 10)
            e.Graphics.DrawString("Name: ", fontTitle, myBrush, 30, 30)
            e.Graphics.DrawString("Date: ", fontTitle, myBrush, 350, 10)
            e.Graphics.DrawString("Business:  ", fontTitle, myBrush, 350, 30)
            e.Graphics.FillRectangle(Brushes.Gray, New Rectangle(30, 60, 730, 20))

            ' The section title is the text of whichever option is checked, in upper case.
            If _optTable_0.Checked Then
                e.Graphics.DrawString(_optTable_0.Text.ToUpper.ToString(), fontTitle, myBrush, 300, 60)
            ElseIf _optTable_1.Checked Then
                e.Graphics.DrawString(_optTable_1.Text.ToUpper.ToString(), fontTitle, myBrush, 300, 60)
            End If

            e.Graphics.DrawString(gSubscriberDetails.Receiver_Group.ToString + ("-") + gSubscriberDetails.account_number.ToString(), fontValue, myBrush, 120, 10) 'Receiver_Acct
            e.Graphics.DrawString(gSubscriberDetails.last_name.ToString(), fontValue, myBrush, 120, 30)
            e.Graphics.DrawString(Date.Now.ToString, fontValue, myBrush, 450, 10)
            e.Graphics.DrawString(gSubscriberDetails.Business.ToString, fontValue, myBrush, 450, 30)

            ' Page number and panel name go at a fixed height near the foot of the page.
            e.Graphics.DrawString("-" + numPageNumber.ToString + "-", fontTitle, myBrush, 350, 950)
            e.Graphics.DrawString(strPrintPanel_Name.ToString, fontTitle, myBrush, 650, 950)

            If lstResults IsNot Nothing Then
                ' Rows resume at numLstResultsCount, so each page continues where the one before
                ' stopped.
                Do While numLstResultsCount < lstResults.Items.Count
                    ' When the next row would start below the margin height, the page ends before
                    ' drawing it; with a margin height of 900 the page takes rows until yPos
                    ' passes 900.
                    If yPos > e.MarginBounds.Height Then
                        yPos = 100
                        e.HasMorePages = True
                        Exit Sub
                    Else
                        ' yPos moves down before drawing, so the first row sits one item height
                        ' below 100.
                        yPos = yPos + lstResults.ItemHeight
                        ' Odd rows get a light grey band to keep long lines readable.
                        If numLstResultsCount Mod 2 = 1 Then
                            e.Graphics.FillRectangle(Brushes.LightGray, New Rectangle(leftMargin, yPos, 730, lstResults.ItemHeight))
                        End If
                        e.Graphics.DrawString(lstResults.Items.Item(numLstResultsCount).ToString(), fontRow, Brushes.Black, New RectangleF(leftMargin, yPos, 730, lstResults.ItemHeight), myStringFormat)
                        numLstResultsCount = numLstResultsCount + 1
                    End If
                Loop
            End If
        Catch ex As Exception
        Finally
            ' Finally runs on the early Exit Sub too, so the fonts are freed on every page.
            fontTitle.Dispose()
            fontValue.Dispose()
            fontRow.Dispose()
            myStringFormat.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Walks the control tree and gives each leaf control the help topic named for it in the map.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As XmlNode, ByVal ctrl As Windows.Forms.Control)
        For nIndex As Integer = 0 To ctrl.Controls.Count - 1
            ' A control that has children is searched through, but no topic is looked up for the
            ' container itself.
            If ctrl.Controls(nIndex).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(nIndex))
            Else
                ' Matches on the control's Name among the Control entries under the form's node; a
                ' control without an entry or without a topic id is skipped.
                Dim controlNode As XmlNode = parentFormNode.SelectSingleNode("Control[@Name='" + ctrl.Controls(nIndex).Name + "']")
                If controlNode Is Nothing Then
                    Continue For 'not found.
                End If

                Dim helpID As String = If(controlNode.Attributes("HelpTopicID") Is Nothing, Nothing, controlNode.Attributes("HelpTopicID").Value)
                If helpID Is Nothing Then
                    Continue For 'not found.
                End If
                HelpProvider1.SetHelpKeyword(ctrl.Controls(nIndex), helpID)
                HelpProvider1.SetHelpNavigator(ctrl.Controls(nIndex), HelpNavigator.TopicId)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops both caches, then clicks the checked option so its view is read from the database
    ''' again.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        On Error GoTo btnRefresh_Click_Error
        load_results = False
        load_errors = False
        ' PerformClick raises the option's Click, and with the option already checked
        ' OptTable_Click reloads that view.
        If _optTable_0.Checked Then Me._optTable_0.PerformClick() Else Me._optTable_1.PerformClick()
        Exit Sub
' Errors during refresh are ignored.
btnRefresh_Click_Error:
    End Sub
End Class
