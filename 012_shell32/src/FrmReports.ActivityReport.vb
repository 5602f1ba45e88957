' Builds a tab-separated activity report for one host and port from the Unattended_Errors table.
' Button1_Click stores the chosen start and end dates in DF and DT as UTC, then calls
' Fillportdetails to fill the port combo with each distinct MediaID in that range.
' SaveActivityDetails recovers the MediaID from the selected combo entry, queries rows in the same
' DF–DT range and writes them to a file the user picks. Leaving the host box with a name other
' than prev_hostname empties the combo, so the search must run again before a report can be saved.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports SystemUtilityDNET
Imports ADODB
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a header block and then one line per matching row. Any runtime error jumps to
    ''' err_handler, which closes the file only if fileOpened shows it was opened.
    ''' </summary>
    Private Sub SaveActivityDetails()
        On Error GoTo err_handler
        If CmbPortdetails.Items.Count = 0 Then
            MessageBox.Show("Report cannot be generated as no port entries are available.", DOWNLOAD_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If
        Dim fileNo As Integer, hostname As String, lv_query As String
        Dim activitytime As Date
        Dim rs1 As DataSet
        Dim fDialog As System.Windows.Forms.DialogResult
        Dim tmp2 As String
        Dim strpath As String, i As Long
        Dim PanelStructure As Subscriber_Panel_structure
        Dim objIni As clsIniFile = New clsIniFile()
        Dim str_tmp As String
        Dim sequence_id As String
        Dim fileOpened As Boolean = False
        If (objIni Is Nothing) Then
            GoTo ext_Renamed
        End If
        strpath = objIni.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
        objIni = Nothing
        rs1 = New DataSet
        ' Combo entries are built by Fillportdetails as prefix_MediaID, so "TCP_1500" splits into
        ' "TCP" and "1500" and element 1 is the MediaID placed unquoted into the query.
        Dim array_str() As String = CmbPortdetails.Text.Split("_"c)
        sequence_id = array_str(1)
        hostname = Trim(txthostname.Text)

        cmnSaveSave.Filter = "Excel Documents(*.Xls)|*.Xls"
        cmnSaveSave.FileName = strpath & "\Log\ActivityReport"
        fDialog = cmnSaveSave.ShowDialog
        If fDialog = DialogResult.Cancel Then GoTo ext_Renamed
        fileNo = FreeFile()
        FileOpen(fileNo, cmnSaveSave.FileName, OpenMode.Output)
        fileOpened = True
        ' Only the last three characters are checked, case-insensitively: "Report.xls" gives empty
        ' separator lines, while "Report.txt" gives lines of 80 dashes.
        If UCase(Microsoft.VisualBasic.Right(cmnSaveSave.FileName, 3)) <> "XLS" Then
            str_tmp = StrDup(80, "-")
        Else

            str_tmp = ""
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        PrintLine(fileNo, str_tmp)
        PrintLine(fileNo, "Report Date: " & vbTab & System.DateTime.Now.ToString("F"))
        PrintLine(fileNo, "User: " & vbTab & UCase(gObjCurrentOperator.Name))
        PrintLine(fileNo, "Database Name: " & vbTab & g_DbName)
        PrintLine(fileNo, "Port Number: " & vbTab & CmbPortdetails.Text)
        PrintLine(fileNo, str_tmp)
        PrintLine(fileNo, str_tmp)
        PrintLine(fileNo, "Start Date: " & vbTab & SDATE.Text)
        PrintLine(fileNo, "End Date: " & vbTab & EDATE.Text)
        PrintLine(fileNo, str_tmp)
        PrintLine(fileNo, str_tmp)
        PrintLine(fileNo, vbTab & vbTab & "           ===========Activity Log Details===========")
        PrintLine(fileNo, str_tmp)
        PrintLine(fileNo, "Sl. No." & vbTab & "Date_Time" & Space(8) & vbTab & "Activity_Description")
        lv_query = ""
        lv_query = "SELECT Date_Time, Error_Text"

        lv_query = lv_query & " FROM Unattended_Errors"
        lv_query = lv_query & " WHERE MediaID = " & sequence_id & " AND HostName = '" & Replace(hostname, "'", "''") & "'"
        lv_query = lv_query & " AND Date_Time BETWEEN "
        ' The range comes from DF and DT as last set in Button1_Click, in UTC, not from the
        ' pickers' current values.
        lv_query = lv_query & ODBC_DateToSQL(DF) & " AND " & ODBC_DateToSQL(DT)
        ' Unattended_Error_ID breaks ties between rows with the same timestamp so the numbering
        ' order is stable.
        lv_query = lv_query & " ORDER BY Date_Time, Unattended_Error_ID"
        rs1 = GetDownloadRecords1(lv_query)
        If Not rs1 Is Nothing Then
            If rs1.Tables(0).Rows.Count > 0 Then
                System.Windows.Forms.Application.DoEvents()
                For i = 0 To rs1.Tables(0).Rows.Count - 1
                    PanelStructure = Nothing
                    ' Assigning Nothing to a Date gives Date.MinValue, which the check below
                    ' treats as "no timestamp" when the column was DBNull.
                    activitytime = Nothing
                    tmp2 = ""
                    If Not IsDBNull(rs1.Tables(0).Rows(i)("Date_Time")) Then
                        activitytime = CDate(rs1.Tables(0).Rows(i)("Date_Time"))
                    End If
                    If Not IsDBNull(rs1.Tables(0).Rows(i)("Error_Text")) Then
                        tmp2 = (rs1.Tables(0).Rows(i)("Error_Text"))
                    End If
                    ' Rows without a timestamp still get a number and description but a blank date
                    ' column.
                    If activitytime.CompareTo(Nothing) <> 0 Then
                        Dim tmpDate As Date = Nothing
                        tmpDate = activitytime
                        ' Converts the stored value to local time for display, mirroring the UTC
                        ' conversion applied to the search range.
                        PrintLine(fileNo, (i + 1) & vbTab & tmpDate.ToLocalTime & vbTab & tmp2)
                    Else
                        PrintLine(fileNo, (i + 1) & vbTab & "                     " & vbTab & tmp2)
                    End If
                Next
            End If
        End If
        ' After For i = 0 To n - 1 finishes, i equals n, so three rows leave i = 3. With no rows,
        ' or no DataSet, the loop never runs and i stays 0, which selects the "not found" message.
        If i >= 1 Then
            MsgBox("Activity Log Details has been Successfully Exported...             " & vbCr & "File Name: " & cmnSaveSave.FileName, MsgBoxStyle.OkOnly, "Unattended Job Details - Report")
        Else
            MsgBox("No activity log details found for this date range.Please try again.", MsgBoxStyle.Information, DOWNLOAD_CAPTION)
        End If
        PrintLine(fileNo, str_tmp)
        FileClose(fileNo)
ext_Renamed:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub
err_handler:
        LogTraceError(0, "****ERROR***viewer.exe -> Viewer->generatereport", Err.Description, Err.Number)
        LogTraceError(0, "****ERROR***viewer.exe -> Viewer->generatereport->failed Record no. " & i & " ->" & PanelStructure.account_number & PanelStructure.panel_type_rev_id, Err.Description, Err.Number)
        If fileOpened Then FileClose(fileNo)
        If Err.Number = 32755 Then  ' Cancel button.
            Exit Sub
        End If
        ' Runtime error 70 is "Permission denied", which here typically arises when the chosen
        ' file is already open elsewhere, so the user is asked to close it.
        If Err.Number = 70 Then
            MsgBox(I18N(42, "Please Close the ") & vbCr & cmnSaveSave.FileName & vbCr & I18N(43, "Then, try it once again..."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
            Exit Sub
        End If
        MessageBox.Show(Err.Description, "Viewer Generate Report Error")
    End Sub

    ''' <summary>
    ''' Fills the port combo with distinct non-negative MediaIDs for the host within DF–DT. IDs
    ''' above 1000 are labelled TCP and the rest COM, so 1500 becomes "TCP_1500" and 3 becomes
    ''' "COM_3". The first entry is selected only when at least one exists.
    ''' </summary>
    Private Sub Fillportdetails(ByVal hostname As String)
        Dim rs As System.Data.DataSet
        Dim lv_query As String
        Dim i As Short
        If CmbPortdetails.Items.Count > 0 Then
            CmbPortdetails.Items.Clear()
        End If

        lv_query = "Select Distinct MediaID from Unattended_Errors where (MediaID >=0 AND HostName = '" & Replace(Trim(hostname), "'", "''") & "') "
        lv_query = lv_query & "AND Date_Time BETWEEN "
        lv_query = lv_query & ODBC_DateToSQL(DF) & " AND " & ODBC_DateToSQL(DT)
        rs = New System.Data.DataSet
        rs = GetDownloadRecords1(lv_query)
        If Not rs Is Nothing Then
            If rs.Tables(0).Rows.Count > 0 Then
                For i = 0 To rs.Tables(0).Rows.Count - 1
                    ' With Option Strict Off the field value is compared to 1000 through late
                    ' binding.
                    If (rs.Tables(0).Rows(i)(0) > 1000) Then
                        CmbPortdetails.Items.Add("TCP_" & rs.Tables(0).Rows(i)(0))
                    Else
                        CmbPortdetails.Items.Add("COM_" & rs.Tables(0).Rows(i)(0))
                    End If
                Next
            End If
        End If
        If CmbPortdetails.Items.Count > 0 Then
            port.Enabled = True
            CmbPortdetails.SelectedIndex = 0
            CmbPortdetails.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If txthostname.Text = "" Then
            MessageBox.Show("Please enter a valid machine name for which you want to generate reports.", "Activity Details Log", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            port.Enabled = False
            Exit Sub
        End If
        Dim dtDate As Date = Nothing
        dtDate = SDATE.Value
        ' DF and DT are shared with Fillportdetails and SaveActivityDetails, so both queries use
        ' these UTC values.
        DF = dtDate.ToUniversalTime
        dtDate = EDATE.Value
        DT = dtDate.ToUniversalTime
        ' A Date value is never DBNull, so this test effectively turns on DF > DT alone.
        If (Not IsDBNull(DF) Or Not IsDBNull(DT)) And DF > DT Then
            MsgBox(I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            ' Resets the range to two days back through one day ahead and updates DF and DT to
            ' match, but skips the port search until the button is clicked again.
            SDATE.Value = Now.AddDays(-2)
            EDATE.Value = Now.AddDays(1)
            DT = EDATE.Value.ToUniversalTime
            DF = SDATE.Value.ToUniversalTime
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Sub
        Else
            ' Records the searched host so txthostname_LostFocus can detect a later change.
            prev_hostname = txthostname.Text
            Fillportdetails(txthostname.Text)
            If CmbPortdetails.Items.Count = 0 Then
                MessageBox.Show("No port entries are available for for this host name in the datatbase.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                port.Enabled = False
                txthostname.Focus()
            End If
        End If
    End Sub

    Private Sub txthostname_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txthostname.LostFocus
        Try
            ' The True argument makes the comparison case-insensitive, so "Host1" and "HOST1"
            ' count as the same host. Clearing the combo makes SaveActivityDetails refuse to run
            ' until a new search fills it.
            If (CmbPortdetails.Enabled = True AndAlso String.Compare(txthostname.Text, prev_hostname, True) <> 0) Then
                CmbPortdetails.Items.Clear()
                CmbPortdetails.Enabled = False
                MessageBox.Show("Host name has changed. Please click on search to refresh Port details before generating report.", "Activity Details Log", MessageBoxButtons.OK)
                Button1.Focus()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Text_LostFocus")
        End Try
    End Sub

End Class
