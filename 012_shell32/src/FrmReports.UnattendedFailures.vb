' Builds a tab-separated report of unattended jobs whose error text says the panel was not
' responding or stopped responding, for the date range set in two date pickers on FrmReports.
' SaveUnattendedReportDetails reads the install path from an INI file and widens the range to
' whole days. It then asks for an output file through cmnSaveSave and runs two queries in turn:
' errors tied to a scheduled batch, and errors with batch id 0 that match no batch. Each query's
' rows become numbered lines with a count per section, followed by a grand total. Runtime errors
' go to an On Error handler that logs them and chooses a recovery by error number. When the report
' combo box is not on its first entry, the work goes to GenerateUnattendedJobNCFAReport instead.
Option Strict Off
Option Explicit On

#Region "Imports"

Imports System.IO.Directory
Imports System.IO.File

#End Region

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Save dialog that supplies the output path; its filter and default file name are set just
    ''' before it is shown.
    ''' </summary>
    Public WithEvents cmnSaveSave As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' Generate button; the error handler turns it back on for some error numbers.
    ''' </summary>
    Public WithEvents CmdGenerate As System.Windows.Forms.Button
    ''' <summary>
    ''' Exit button; turned back on once the report finishes or certain errors occur.
    ''' </summary>
    Public WithEvents cmdExit As System.Windows.Forms.Button

#Region "Save Unattended JobFailure Details"
    ''' <summary>
    ''' Writes both report sections to one file. The cursor is reset at ErrorExit on the normal,
    ''' cancel and most error paths.
    ''' </summary>
    Private Sub SaveUnattendedReportDetails()
        ' From here on, any runtime error jumps to ErrorGenerate, which decides by Err.Number
        ' whether to resume, report or leave.
        On Error GoTo ErrorGenerate
        Dim TIniFile As New SystemUtilityDNET.clsIniFile

        Dim cnt As Long
        Dim AccountNo As String
        Dim IntFileNum As Integer
        Dim RecoverCode As String
        Dim RecoverCode1 As String
        Dim RecoverText As String
        Dim DateTimer As Date
        Dim BatchID As Long
        Dim GLUtilityextractdirinst As String
        Dim DisplayStr As String
        Dim cnt1 As Long
        Dim RowNo As Long
        Dim UnattendedReport() As String
        Dim Rstrecordplstn As System.Data.DataSet
        Dim RecExceptionCause As String
        Dim HostName As String
        Dim CurrentDatasetRowObj As Subscriber_Panel_structure

        If Not TIniFile Is Nothing Then
            ' The base folder comes from InstalledPath in section InstallationInfo, with a fixed
            ' default when the key is absent. The Log subfolder under it is used for the default
            ' file name.
            GLUtilityextractdirinst = TIniFile.ini_get("InstallationInfo", "InstalledPath", "c:\compass")
            TIniFile = Nothing
            On Error GoTo ErrorGenerate
            Dim temp1 As Date
            Dim temp As Date
            ' CSDate1 is the start of the range and CSDate0 the end; both are copied so the picker
            ' values stay unchanged.
            temp1 = CSDate1.Value
            temp = CSDate0.Value

            ' Takes the hour, minute and second off the start to reach midnight. For example, a
            ' start of 10:30:15 becomes 00:00:00 on the same day.
            temp1 = temp1.AddHours(-temp1.Hour)
            temp1 = temp1.AddMinutes(-temp1.Minute)
            temp1 = temp1.AddSeconds(-temp1.Second)
            ' Moves the end to midnight and then forward to 23:59:59, so the whole end day is
            ' included. An end of 08:00:00 becomes 23:59:59 on that day.
            temp = temp.AddHours(-temp.Hour)
            temp = temp.AddMinutes(-temp.Minute)
            temp = temp.AddSeconds(-temp.Second)
            temp = temp.AddHours(23)
            temp = temp.AddMinutes(59)
            temp = temp.AddSeconds(59)
            ' A start day later than the end day stops the report. Both pickers are reset to two
            ' days ago and tomorrow, and the user must press generate again.
            If (Not IsDBNull(temp1) Or Not IsDBNull(temp)) And (temp1 > temp) Then
                MsgBox(I18N(211, "Invalid date range!  Setting Date Range to defaults."), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                CSDate1.Value = Now.AddDays(-2)
                CSDate0.Value = Now.AddDays(1)

                temp = CSDate1.Value
                temp1 = CSDate0.Value
                Cursor.Current = Cursors.Default
                Exit Sub
            End If

            ' Index 0 selects this failure report; any other index hands off to the other report
            ' at the Else branch.
            If cboUnattended.SelectedIndex = 0 Then
                UnattendedReport = CmbPortdetails.Text.Split("_"c)

                HostName = Trim(txthostname.Text)
                cmnSaveSave.Filter = "Excel Documents(*.Xls)|*.Xls"
                cmnSaveSave.FileName = GLUtilityextractdirinst & "\Log\" & "UnattendedJobReportFail"

                Dim r As DialogResult
                r = cmnSaveSave.ShowDialog()
                ' Cancelling the dialog skips all output and goes straight to the cursor reset.
                If r = System.Windows.Forms.DialogResult.Cancel Then GoTo ErrorExit
                IntFileNum = FreeFile()
                ' Output mode creates the file or overwrites an existing one. If the file is
                ' locked by another program, the error handler's case 70 asks the user to close
                ' it.
                FileOpen(IntFileNum, cmnSaveSave.FileName, OpenMode.Output)

                ' Separator lines are dashes unless the chosen name ends in XLS, compared without
                ' case. So "report.xls" gets blank separator lines and "report.txt" gets dashes.
                If UCase(Microsoft.VisualBasic.Right(cmnSaveSave.FileName, 3)) <> "XLS" Then
                    DisplayStr = "--------------------------------------------------------------------------------"
                Else
                    DisplayStr = ""
                End If

                Cursor.Current = Cursors.WaitCursor

                PrintLine(IntFileNum, DisplayStr)
                PrintLine(IntFileNum, vbTab & vbTab & "           Focus Unattended Job Failure Details ")
                PrintLine(IntFileNum, DisplayStr)

                PrintLine(IntFileNum, "This report provides the details of only Focus unattended jobs that have failed with the message 'panel not responding' or 'panel stopped responding' in the activity log.")
                ' The "F" pattern writes the full date and time in the current culture.
                PrintLine(IntFileNum, "Report Date: " & vbTab & Date.Now.ToString("F"))
                PrintLine(IntFileNum, "Database Name: " & vbTab & g_DbName)
                PrintLine(IntFileNum, "User: " & vbTab & UCase(gObjCurrentOperator.Name))

                PrintLine(IntFileNum, DisplayStr)
                PrintLine(IntFileNum, "Start Date: " & vbTab & CSDate1.Text)
                PrintLine(IntFileNum, "End Date: " & vbTab & CSDate0.Text)

                PrintLine(IntFileNum, DisplayStr)
                PrintLine(IntFileNum, "========== Unattended Scheduled Job Details (PC initiated and Panel initiated) ==========")
                PrintLine(IntFileNum, DisplayStr)
                ' Column headings for the first section, split by tabs so a spreadsheet puts each
                ' in its own cell, with extra spaces to widen the columns.
                PrintLine(IntFileNum, "Sl. No." & vbTab & Space(5) & "Recv-Acct#" & Space(24) & vbTab & "Panel Name" & Space(8) & "" & Space(13) & vbTab & "Date Time" & Space(28) & vbTab & "Error_text " & Space(68) & vbTab & "Batch ID")
                PrintLine(IntFileNum, DisplayStr)
                Dim SQLString As String
                SQLString = ""
                ' The first query uses inner joins, so each error needs a batch, a subscriber and
                ' a panel. It keeps only nonzero batch ids, the two "not responding" phrases and
                ' Communications_exe = 3. BETWEEN takes in both ends of the range.
                SQLString = "select error_text,receiver_group,account_number,batch_id,date_time, panel.panel_type_rev_id from unattended_errors, subscriber,unattended_batches, panel where  panel.panel_id=subscriber.panel_id and "
                SQLString += " subscriber.account_id = unattended_batches.account_id and "
                SQLString += " unattended_batches.unattended_batch_id = unattended_errors.batch_id and batch_id <> 0 and "
                SQLString += " (error_text like '%panel not responding%' or error_text like '%panel stopped responding%') "
                SQLString += " And (Communications_exe = 3)"
                SQLString += " and date_time BETWEEN "
                SQLString = SQLString & ODBC_DateToSQL(temp1) & " AND " & ODBC_DateToSQL(temp) & ""

                Rstrecordplstn = New System.Data.DataSet
                ' The DataSet from the line above is replaced by the query result. A Nothing
                ' result or zero rows skips the loop, and the section count stays 0.
                Rstrecordplstn = GetDownloadRecords1(SQLString)
                If Not Rstrecordplstn Is Nothing Then
                    If Rstrecordplstn.Tables(0).Rows.Count > 0 Then
                        For RowNo = 0 To Rstrecordplstn.Tables(0).Rows.Count - 1
                            CurrentDatasetRowObj = New Subscriber_Panel_structure

                            ' Each column is copied only when not NULL. A NULL leaves the variable
                            ' as it was cleared at the end of the previous row.
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("error_text")) Then
                                RecoverText = Rstrecordplstn.Tables(0).Rows(RowNo).Item("error_text")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("receiver_group")) Then
                                RecExceptionCause = Rstrecordplstn.Tables(0).Rows(RowNo).Item("receiver_group")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("account_number")) Then
                                AccountNo = Rstrecordplstn.Tables(0).Rows(RowNo).Item("account_number")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("batch_id")) Then
                                BatchID = Rstrecordplstn.Tables(0).Rows(RowNo).Item("batch_id")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("date_time")) Then
                                DateTimer = Rstrecordplstn.Tables(0).Rows(RowNo).Item("date_time")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("panel_type_rev_id")) Then
                                RecoverCode = Rstrecordplstn.Tables(0).Rows(RowNo).Item("panel_type_rev_id")
                                ' The panel type revision id is passed through PanelName, and the
                                ' returned text fills the Panel Name column.
                                RecoverCode = PanelName(RecoverCode)
                            End If
                            ' A NULL date_time leaves DateTimer at DateTime.MinValue, because it
                            ' is set to Nothing after each row. That row gets 21 spaces in the
                            ' date column instead of a date.
                            If DateTimer.CompareTo(System.DateTime.MinValue) <> 0 Then
                                ' The serial number is cnt + 1, so the first row prints 1.
                                ' Receiver group and account number are joined by a hyphen and a
                                ' non-breaking space (Chr(160)).
                                PrintLine(IntFileNum, CStr(cnt + 1) & vbTab & Space(5) & RecExceptionCause & "-" & Chr(160) & AccountNo & Space(10) & vbTab & RecoverCode & Space(10) & vbTab & DateTimer.ToString("G") & Space(10) & vbTab & RecoverText & Space(10) & vbTab & BatchID)
                            Else
                                PrintLine(IntFileNum, CStr(cnt + 1) & vbTab & Space(5) & RecExceptionCause & "-" & Chr(160) & AccountNo & Space(10) & vbTab & RecoverCode & Space(10) & vbTab & "                     " & Space(10) & vbTab & RecoverText & Space(10) & vbTab & BatchID)
                            End If

                            ' Clearing every field after each row keeps one row's values from
                            ' showing up in a later row whose columns are NULL.
                            RecoverText = ""
                            RecExceptionCause = ""
                            AccountNo = ""
                            BatchID = 0
                            DateTimer = Nothing
                            RecoverCode = ""
                            cnt1 = cnt1 + 1
                            cnt = cnt + 1
                        Next
                    End If
                End If
                PrintLine(IntFileNum, DisplayStr)
                PrintLine(IntFileNum, vbTab & "Number of failed jobs: " & vbTab & CStr(cnt))
                PrintLine(IntFileNum, DisplayStr)
                Dim reccount As Long
                Dim norecords As Long
                Dim norecords1 As Long
                Dim Txjobs1 As Long
                Dim reccount1 As Long

                ' The first section's count is saved here because cnt is set back to 0 for the
                ' second section.
                reccount = cnt

                ' norecords marks an empty first section; together with norecords1 it decides
                ' which closing message appears.
                If cnt = 0 Then
                    norecords = 1
                End If
                SQLString = ""

                PrintLine(IntFileNum, DisplayStr)
                PrintLine(IntFileNum, "==========         Pure Incoming Call Job Details           ==========")
                PrintLine(IntFileNum, DisplayStr)
                PrintLine(IntFileNum, "Sl. No." & vbTab & "Recv-Acct#" & vbTab & Space(8) & "Panel Name" & vbTab & Space(8) & "Date Time" & Space(28) & vbTab & "Error_text " & Space(68) & vbTab & "Batch ID")
                PrintLine(IntFileNum, DisplayStr)

                ' The second query uses left outer joins, so errors with no matching subscriber or
                ' panel still appear, with blank account and panel columns. Only batch id 0 rows
                ' that also match no row in unattended_batches are included.
                SQLString = "select error_text,batch_id,subscriber.account_number,date_time,subscriber.Receiver_Group, panel.panel_type_rev_id from unattended_errors LEFT OUTER JOIN subscriber on subscriber.account_id = unattended_errors.account_id LEFT OUTER join panel on panel.panel_id=subscriber.panel_id where "
                SQLString += " unattended_errors.batch_id not in "
                SQLString += " (select unattended_batch_id from unattended_batches) and "
                SQLString += " (error_text like '%panel not responding%' or error_text like '%panel stopped responding%') "
                SQLString += " And (unattended_errors.batch_id = 0)"
                SQLString += " and date_time BETWEEN "

                ' The row fields and counters are reset so numbering in the second section starts
                ' again at 1.
                RecoverText = ""
                BatchID = 0
                AccountNo = ""
                DateTimer = Nothing
                RecExceptionCause = ""
                cnt1 = 0
                cnt = 0
                RecExceptionCause = ""
                SQLString = SQLString & ODBC_DateToSQL(temp1) & " AND " & ODBC_DateToSQL(temp) & ""
                Rstrecordplstn = GetDownloadRecords1(SQLString)
                If Not Rstrecordplstn Is Nothing Then
                    If Rstrecordplstn.Tables(0).Rows.Count > 0 Then
                        For RowNo = 0 To Rstrecordplstn.Tables(0).Rows.Count - 1
                            CurrentDatasetRowObj = New Subscriber_Panel_structure

                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("error_text")) Then
                                RecoverText = Rstrecordplstn.Tables(0).Rows(RowNo).Item("error_text")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("batch_id")) Then
                                BatchID = Rstrecordplstn.Tables(0).Rows(RowNo).Item("batch_id")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("account_number")) Then
                                AccountNo = Rstrecordplstn.Tables(0).Rows(RowNo).Item("account_number")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("date_time")) Then
                                DateTimer = Rstrecordplstn.Tables(0).Rows(RowNo).Item("date_time")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("receiver_group")) Then
                                RecExceptionCause = Rstrecordplstn.Tables(0).Rows(RowNo).Item("receiver_group")
                            End If
                            If Not IsDBNull(Rstrecordplstn.Tables(0).Rows(RowNo).Item("panel_type_rev_id")) Then
                                ' RecoverCode1 holds this section's panel name and is cleared
                                ' after each row, just as RecoverCode is in the first section.
                                RecoverCode1 = Rstrecordplstn.Tables(0).Rows(RowNo).Item("panel_type_rev_id")
                                RecoverCode1 = PanelName(RecoverCode1)
                            End If
                            If DateTimer.CompareTo(System.DateTime.MinValue) <> 0 Then
                                PrintLine(IntFileNum, CStr(cnt + 1) & vbTab & RecExceptionCause & "-" & Chr(160) & AccountNo & vbTab & RecoverCode1 & vbTab & DateTimer.ToString("G") & Space(5) & vbTab & RecoverText & Space(10) & vbTab & BatchID)
                            Else
                                PrintLine(IntFileNum, CStr(cnt + 1) & vbTab & RecExceptionCause & "-" & Chr(160) & AccountNo & vbTab & RecoverCode1 & vbTab & "                     " & Space(5) & vbTab & RecoverText & Space(10) & vbTab & BatchID)
                            End If

                            RecoverText = ""
                            RecExceptionCause = ""
                            AccountNo = ""
                            BatchID = 0
                            DateTimer = Nothing
                            RecoverCode1 = ""
                            cnt1 = cnt1 + 1
                            cnt = cnt + 1
                        Next
                    End If
                End If
                PrintLine(IntFileNum, DisplayStr)
                PrintLine(IntFileNum, vbTab & "Number of failed jobs: " & vbTab & CStr(cnt))
                reccount1 = cnt

                PrintLine(IntFileNum, DisplayStr)
                'added for not displayin -1 in unattended job report
                If cnt = 0 Then
                    norecords1 = 1
                End If
                ' The grand total adds the two section counts. For example, 3 batch failures and 2
                ' incoming-call failures print a total of 5.
                Txjobs1 = reccount + reccount1
                PrintLine(IntFileNum, vbTab & "Total Number of failed jobs: " & vbTab & CStr(Txjobs1))

                ' The "no data" message appears only when both sections are empty. In every case
                ' the file is still written with headings and zero counts.
                If norecords = 1 And norecords1 = 1 Then
                    MsgBox("There are no active Customer data available in Compass...", MsgBoxStyle.OkOnly, "Focus Unattended Job Failure Details - Report")
                    FileClose(IntFileNum)
                    cmdExit.Enabled = True
                Else
                    MsgBox("Focus Unattended Job Failure Details has been Successfully Exported...             " + Chr(13) + "File Name: " + cmnSaveSave.FileName, MsgBoxStyle.OkOnly, "Focus Unattended Job Failure Details - Report:")
                    cmdExit.Enabled = True
                End If
                FileClose(IntFileNum)
            Else
                ' Other report types are produced by GenerateUnattendedJobNCFAReport, and this
                ' method writes nothing itself.
                GenerateUnattendedJobNCFAReport()
            End If
        End If

ErrorExit:
        ' Normal end, cancel and most error paths meet here so the wait cursor never stays on.
        Cursor.Current = Cursors.Default
        Exit Sub

ErrorGenerate:
        ' Logs the error description and number twice, the second time with the account and panel
        ' revision fields of CurrentDatasetRowObj.
        LogTraceError(0, "****ERROR***viewer.exe -> Viewer->generatereport", Err.Description, Err.Number)
        LogTraceError(0, "****ERROR***viewer.exe -> Viewer->generatereport->failed Record no.  ->" & CurrentDatasetRowObj.account_number & CurrentDatasetRowObj.panel_type_rev_id, Err.Description, Err.Number)
        ' Select Case runs the first Case whose value equals Err.Number, so the order of the cases
        ' decides which branch handles an error number.
        Select Case Err.Number
            Case 32755
                Exit Sub

            ' Error 70 is permission denied, raised when the chosen file is already open
            ' elsewhere. The user is told to close that file and try again.
            Case 70
                'Work around to Trap "Permission Denied Error" when CMDEXCEL was clicked and  the report file is open in Excel  Error : 70, 32755
                'This line was added to notify if the excel file is open
                MsgBox(I18N(42, "Please Close the ") & ControlChars.Cr & cmnSaveSave.FileName & ControlChars.Cr & I18N(43, "Then, try it once again..."), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)
                Exit Sub

            ' Error 9 (subscript out of range) is checked against Erl. A match with 100 adds a
            ' prefix to the panel code and continues, and a match with 900 or 901 continues
            ' straight away. Anything else closes the file and shows the error.
            Case 9
                If Erl() = 100 Then
                    RecoverCode = "PTR_ID " & RecoverCode
                    Resume Next
                End If
                If Erl() = 900 Or Erl() = 901 Then
                    Resume Next
                End If
                FileClose(IntFileNum)
                MessageBox.Show(Err.Description, "Viewer Generate Report Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Resume ErrorExit
            Case 70
                MsgBox("File is already opened. Please close and retry", MsgBoxStyle.OkOnly, "File Open")
                cmdExit.Enabled = True
                CmdGenerate.Enabled = True
                Exit Sub
            Case 32755 'command button was clicked but at that tym file saveas dialog was cancel
                cmdExit.Enabled = True
                CmdGenerate.Enabled = True
                GoTo ErrorExit
            ' Error 64 turns both buttons back on and then goes to the cursor reset.
            Case 64 'command button was clicked but at that tym file saveas dialog was cancel
                cmdExit.Enabled = True
                CmdGenerate.Enabled = True
                GoTo ErrorExit
            Case Else
                ' For any other error, a match of Erl with 150 continues with the next statement.
                ' Otherwise the file is closed, the description is shown and the method leaves
                ' through ErrorExit.
                If Erl() = 150 Then
                    Resume Next
                End If
                FileClose(IntFileNum)
                MessageBox.Show(Err.Description, "Viewer Generate Report Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)

                Resume ErrorExit
        End Select
        Resume
    End Sub

#End Region
End Class
