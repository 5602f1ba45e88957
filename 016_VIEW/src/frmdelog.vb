' Confirms and carries out deletions in the download database for the customer form's grid:
' unattended job batches, their logs, or whole subscriber accounts. btnOk_Click reads which radio
' option is checked and the shared nDeleteOption, asks the user to confirm, and then calls
' DelSelectedRow for job and log work or DeleteRecords for subscriber accounts. Both read the
' current row of FrmCustomer.tg_customer and shared globals such as gSubscriberPanel,
' gSubscriberDetails and DSJobs. Most statements go through ODBC_Execute or UpdateDownloadRecords,
' depending on gODBC. DeleteRecords also removes each deleted account from gSubscriberPanel and
' lowers gSubscriberPanelCount. The Load handler and ApplyHelpID attach context help from an XML
' map kept beside the help file.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.IO


Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Works directly on FrmCustomer's grid and buttons, so that form's grid must be populated before
''' any delete runs.
''' </summary>
Friend Class frmdelog
	Inherits System.Windows.Forms.Form
	
	Private lh_intDeleteUnattendedJobs As Short
	''' <summary>
	''' The lh_ fields are cleared to zero or empty at the end of each pass of the DeleteRecords
	''' loop.
	''' </summary>
	Dim lh_lngPanel_id As Integer
    Dim lh_Account_Number As String
    Dim lh_Receiver_Group As String
    Dim lh_Unattended_Batch_id As Integer
    ''' <summary>
    ''' Holds the help map loaded in frmdelog_Load; ApplyHelpID only sees the ParentForm node taken
    ''' from it.
    ''' </summary>
    Dim xmlDoc As New XmlDocument
    Private mRestorePurge() As GLOBAL_Renamed.Restore_purge_structure '// history log structure
    Private mRestorePurgeCount As Short '// history log count

    Dim strColName, strSortField As String

    ''' <summary>
    ''' Reset to False at the start of every DelSelectedRow call and set True when a bulk job delete
    ''' skips a row that is Rescheduling or Processing; it is public so code outside this form can
    ''' read it.
    ''' </summary>
    Public JobIsThere As Boolean

	''' <summary>
	''' Matches the numeric line label inside btnOk_Click; the error handler compares Erl() against
	''' it to decide whether to resume quietly.
	''' </summary>
	Const ERR_LINE_SET_ROW As Short = 5001
	
    ''' <summary>
    ''' Cancel closes the form without deleting anything.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click


        ' from_cancel is -1 only while Close runs, so any code that reads it during closing sees a
        ' cancel; it goes back to 0 once Close returns.
        from_cancel = -1
        Me.Close()
        from_cancel = 0

    End Sub

	''' <summary>
	''' Routes the OK click by two settings: the checked radio button (current record or all
	''' displayed) and nDeleteOption (1 and 3 work on the job grid through DelSelectedRow, 2 works
	''' on subscriber accounts through DeleteRecords). The third radio button leads straight to
	''' Close.
	''' </summary>
	Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOk.Click

        '// declare local variables
        Dim v As Short
        Dim intRecordCount As Short

        ' Every error jumps to ErrorHandler, which either resumes quietly or shows the error and
        ' leaves through cmdSaveError.
        On Error GoTo ErrorHandler

        If (_optDel_0.Checked) Then
            '// Determine if the current record has been selected
            '// if not, tell user to select a record
            Select Case nDeleteOption
                ' Job or log delete for the single grid row only; a current row must exist.
                Case 1, 3
                    If FrmCustomer.tg_customer.CurrentRow Is Nothing Then
                        MsgBox(I18N(173, "No Job has been selected ! Please select a Job and Try again !"), MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information)
                        ' Calls the Cancel handler to close the form, then jumps to cmdSaveError
                        ' so the cursor is reset and nothing further runs.
                        btnCancel_Click(btnCancel, New System.EventArgs())
                        GoTo cmdSaveError

                    End If
                    ' The dialog defaults to Cancel (DefaultButton2), so pressing Enter does not
                    ' delete.
                    v = MsgBox(I18N(174, "You are about to delete the unattended log for the selected unattended job,") + vbCr + I18N(175, "Do you wish to continue?"), MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION)
                    Select Case v
                        Case MsgBoxResult.Ok
                            '//...show hour glass.
                            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                            '//....delete the unattended log for the selected
                            '//....unattended jobs.
                            DelSelectedRow(0)

                            '// the pointerss to the default state
                            Cursor.Current = System.Windows.Forms.Cursors.Default
                        ' Cancel leaves with the form still open, so the user can pick another
                        ' option.
                        Case MsgBoxResult.Cancel
                            Exit Sub
                    End Select

                ' Single subscriber delete: a count of 1 makes DeleteRecords hide the progress
                ' panel and show its own per-account confirmation.
                Case 2

                    intRecordCount = 1
                    '// display the hour glass
                    Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                    '...call the DeleteRecords routine to delete the unattended logs
                    DeleteRecords(intRecordCount)

                    '// return the mouse to the default state
                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Me.Close()

                    ' Skips the Me.Close below because the form was just closed here.
                    GoTo cmdSaveError

            End Select

        Else

            If (_optDel_1.Checked) Then


                '//Determine if a customer or unattended job list is currently displayed
                '//...if the current screen is job list ask user a question he wants to delete one or all unattended jobs
                '//...if he/she clicks yes delete current unattended job if no change the command button to cancel

                '// if the current screen is a customer list ask the user if he/she wants to delete all customers or only current customer
                '// if user clicks yes delete all job and customer if no change the command button to cancel


                '//Selected job lists and the user has chosen to
                '//....delete all unattended jobs with currently selected criteria.
                '//...delete all unattended logs for the unattended jobs
                Select Case nDeleteOption

                    ' Bulk job or log delete over every row in DSJobs, not only the selected one.
                    Case 1, 3
                        v = MsgBox(I18N(176, "You are about to delete the unattended logs for all currently displayed unattended jobs,") + vbCr + I18N(175, "Do you wish to continue?"), MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION)
                        Select Case v
                            Case MsgBoxResult.Ok
                                '//...show hour glass.
                                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                                ' These FrmCustomer buttons are turned off before the bulk delete
                                ' and this method does not turn them back on.
                                FrmCustomer.CmdCopy.Enabled = False
                                FrmCustomer.btnSchedule.Enabled = False
                                FrmCustomer.btndetail.Enabled = False
                                FrmCustomer.btndelete.Enabled = False

                                ' The numbered label inside this block is passed only when
                                ' nDeleteOption is 3; after that, Erl() returns its number, so any
                                ' later error in this method resumes at the next statement instead
                                ' of showing a message.
                                If nDeleteOption = 3 Then
5001:
                                End If

                                '//....delete the unattended log for the currently
                                '//....selected unattended jobs.

                                DelSelectedRow(1)

                                '// the pointer next to the default state
                                Cursor.Current = System.Windows.Forms.Cursors.Default
                            Case MsgBoxResult.Cancel
                                Exit Sub
                        End Select

                    ' Deletes every subscriber in gSubscriberPanel, one pass per account.
                    Case 2
                        v = MsgBox(I18N(132, "You are about to delete all customer list records, do you wish to continue?"), MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION)
                        Select Case v
                            Case MsgBoxResult.Ok
                                '//...show hour glass.
                                Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                                '//....delete the unattended log for the currently
                                '//....selected unattended jobs.
                                intRecordCount = gSubscriberPanelCount
                                ' With a count above 1, DeleteRecords skips the per-account
                                ' confirmation (this prompt covers all of them) and shows the
                                ' progress panel.
                                DeleteRecords(intRecordCount)
                                '// now pointer to the default state
                                Cursor.Current = System.Windows.Forms.Cursors.Default
                            Case MsgBoxResult.Cancel
                        End Select
                        ' Runs after either answer, so choosing Cancel here still closes the form.
                        Me.Close()
                        GoTo cmdSaveError

                End Select

            Else

                If (_optDel_2.Checked) Then

                End If

            End If

        End If
        ' Reached after the job and log paths and when the third option is checked.
        Me.Close()

' Shared exit for normal and error paths; it only restores the cursor.
cmdSaveError:
        Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

ErrorHandler:
        ' See ERR_LINE_SET_ROW: errors after the labelled line in the nDeleteOption 3 path are
        ' ignored and execution continues.
        If Erl() = ERR_LINE_SET_ROW Then

            Resume Next

        End If

        Select Case Err.Number
            Case Else

                ' Any other error is shown with its number and text, and the method leaves through
                ' cmdSaveError.
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.ApplicationModal + MsgBoxStyle.Critical, "btnOk_Click")
                Resume cmdSaveError
                Resume
        End Select

    End Sub

	
	''' <summary>
	''' Returns 0 when gODBC is set or acct is negative; otherwise it points BindingSource1 at the
	''' download database file, refreshes Data1 and returns True, which is -1 as a Short. BeginDate
	''' and EndDate are not assigned here. DeleteRecords uses the result to decide whether to run
	''' its log and batch deletes.
	''' </summary>
	Private Function DBRLookup(ByVal acct As Integer, ByRef BeginDate As Double, ByRef EndDate As Double) As Short
		
		'// this function look for the panel in the DBR and
		'// retrun true if it in there and false if not
		'// need to return begin and end date also
		
		On Error GoTo DBRError
		
		' Under ODBC the function returns the Short default 0, so DeleteRecords skips its log and
		' batch deletes and only updates SUBSCRIBER.
		If gODBC = True Then Exit Function
		
		If acct < 0 Then
			DBRLookup = (0)


		Else


            ' The data source is built from mdbpath, so mdbpath must end with a path separator.
            BindingSource1.DataSource = mdbpath & "download.mdb"
            Data1.Refresh()
			DBRLookup = True
		End If
		
		Dim SQL_new As String
        SQL_new = "Account_ID = '" & acct & "'"
		
        Data1.Refresh()
		
DBRERROREXIT: 
		Exit Function
		
' The handler resumes past the failing statement for error 3021; for any other error it shows the
' message and returns whatever value was set so far.
DBRError: 
		Select Case Err.Number
			Case 3021
				Resume Next
			Case Else
				MsgBox("Error: " & ErrorToString(), MsgBoxStyle.Critical, "Runtime Error")
				Resume DBRERROREXIT
				Resume
		End Select
		
	End Function
	
    ''' <summary>
    ''' Empties all six job tables without a WHERE clause. Del_Command is not read. Each statement
    ''' runs through ODBC_Execute or UpdateDownloadRecords according to gODBC; in file mode a failed
    ''' statement shows a message and the next one still runs.
    ''' </summary>
    Private Sub Delete_All_Jobs(ByRef Del_Command As Short)

        '//must delete from log
        Dim strQuery As String
        Dim rc As Integer
        Dim Succeed, Retry As Short

        On Error GoTo ErrLine

        '// if not odbc retry 5 times

        strQuery = "DELETE * FROM Unattended_Log"

        ' The ODBC result goes into Succeed, and the next statement runs whatever it holds.
        If gODBC Then
            Succeed = ODBC_Execute(hdbc, strQuery, "DELETE From Unattended_Log", rc)

        Else
            If Not UpdateDownloadRecords(strQuery) Then
                MsgBox(I18N(133, "Unable to complete Database Operation!"), MsgBoxStyle.Critical, Me.Text)
            End If
        End If

        strQuery = "DELETE * FROM Unattended_Errors"


        If gODBC Then
            Succeed = ODBC_Execute(hdbc, strQuery, "DELETE From Unattended_Errors", rc)

        Else
            If Not UpdateDownloadRecords(strQuery) Then
                MsgBox(I18N(133, "Unable to complete Database Operation!"), MsgBoxStyle.Critical, Me.Text)
            End If
        End If


        ' Batch commands are removed before the commands and batches that follow.
        strQuery = "DELETE * FROM Unattended_Batch_Commands"


        If gODBC Then
            Succeed = ODBC_Execute(hdbc, strQuery, "DELETE From Unattended_Batch_Commands", rc)

        Else
            If Not UpdateDownloadRecords(strQuery) Then
                MsgBox(I18N(133, "Unable to complete Database Operation!"), MsgBoxStyle.Critical, Me.Text)
            End If
        End If

        ' Steps are removed before Download_Commands because DeleteRecords finds steps by their
        ' Download_Commands_ID.
        strQuery = "DELETE * FROM Download_Command_steps"

        If gODBC Then
            Succeed = ODBC_Execute(hdbc, strQuery, "DELETE From Download_Command_steps", rc)

        Else
            If Not UpdateDownloadRecords(strQuery) Then
                MsgBox(I18N(133, "Unable to complete Database Operation!"), MsgBoxStyle.Critical, Me.Text)
            End If
        End If

        strQuery = "DELETE * FROM Download_Commands"


        If gODBC Then
            Succeed = ODBC_Execute(hdbc, strQuery, "DELETE From Download_Commands", rc)

        Else
            If Not UpdateDownloadRecords(strQuery) Then
                MsgBox(I18N(133, "Unable to complete Database Operation!"), MsgBoxStyle.Critical, Me.Text)
            End If
        End If

        ' The batch rows go last, after every table that holds their IDs.
        strQuery = "DELETE * FROM Unattended_Batches"


        If gODBC Then
            Succeed = ODBC_Execute(hdbc, strQuery, "DELETE From Unattended_Batches", rc)

        Else

            If Not UpdateDownloadRecords(strQuery) Then
                MsgBox(I18N(133, "Unable to complete Database Operation!"), MsgBoxStyle.Critical, Me.Text)
            End If
        End If

DeleteEnd:

        Exit Sub

' Errors from the Jet data layer are sorted here; busy errors are retried, other errors are shown
' and the method ends.
ErrLine:
        Select Case Err.Number

            ' Resume retries the same statement immediately and without limit.
            Case 3197

                Resume

            ' Per the code's own comments, these mean another user holds the database. The first
            ' five such errors wait and retry silently; the sixth asks the user. Choosing Retry
            ' sets the count back to 1, so the question comes back on the fifth further busy
            ' error.
            Case 3186, 3260

                '    //the database is being used by another user
                '    //....tell user database is busy and repeat operation

                Retry = Retry + 1

                If Retry > 5 Then
                    Succeed = MsgBox(I18N(12, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "Delete_All_Jobs")
                    If Succeed = MsgBoxResult.Retry Then
                        Retry = 1
                    Else
                        Resume DeleteEnd
                    End If
                End If

                Application.DoEvents()

                Dim l As Double
                ' Rnd is in [0,1), so the wait is 1 to just under 4 seconds; dividing by 86400
                ' turns seconds into a fraction of an OLE date day. Example: Rnd = 0.5 gives 2.5 /
                ' 86400 of a day, which is 2.5 seconds.
                l = Now.ToOADate + ((3 * VBMath.Rnd) + 1) / 86400

                ' Busy-waits while pumping messages, so the form stays responsive during the
                ' pause.
                Do Until Now > DateTime.FromOADate(l)
                    Application.DoEvents()
                Loop

                ' Retries the statement that raised the busy error.
                Resume

            Case Else

                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "Delete_All_Jobs")

                Resume DeleteEnd
                Resume
        End Select

    End Sub

    ''' <summary>
    ''' Deletes subscriber accounts, always starting from the grid's current row. Each pass reads
    ''' that row's entry in gSubscriberPanel, checks the operator lock, confirms with the user when
    ''' the count is 1, deletes logs and the job batch (file mode only), updates SUBSCRIBER, logs
    ''' history and removes the entry from gSubscriberPanel. Any database failure or Cancel ends the
    ''' whole run, not just the current pass.
    ''' </summary>
    Private Sub DeleteRecords(ByVal intRecordCount As Short)

        '// deletes the records from the unattended log based
        '// on a range of records or just one record

        Dim DBDateTime As Double
        Dim DBRDate, DBRTime, BeginDate, EndDate As Double
        Dim Account_Number As String
        Dim Receiver_Group As String
        Dim strBusiness As String
        Dim rc As Integer
        Dim k As Short
        Dim v As Integer
        Dim TimeCutoff, D As Short
        '// used for download_commands
        Dim bDone As Boolean
        Dim ErrorMessage As String
        Dim Success As Short
        Dim mySQLError As Integer
        Dim DownloadError As Short
        Dim Count As Integer
        Dim Retry As Short
        Dim strColName, strSortName As String
        Dim strSelectPanelName As String
        Dim rs As ADODB.Recordset
        Dim OperatorKeys As Integer
        Dim OpPanel_Type_REV_ID As Integer
        Dim OperatorID As Integer
        Dim Password As Object
        Dim OperatorInstance As String
        Dim OperatorOpenedTime As Object
        Dim SQL As String


        On Error GoTo ErrLine
        Dim listselectedIndex As Short
        Dim listSelectedPanel_id As Integer
        Dim lDeleteUnattendedJobs As Integer

        ' Cleared on every call before any early exit.
        lh_intDeleteUnattendedJobs = 0

        Dim ID_list(0) As Integer

        ' A count of zero or less does nothing, and the progress panel is left as it was.
        If intRecordCount <= 0 Then
            Exit Sub
        End If

        ' The progress panel shows only for multi-account runs; its text is set to the pass number
        ' after each pass.
        If intRecordCount = 1 Then
            pnlGuage.Visible = False
        Else
            pnlGuage.Visible = True
        End If


        ' Every pass reads CurrentRow again, so after an entry is removed, the entry that moved
        ' into the same index is processed next.
        For k = 1 To intRecordCount

            '// make sure the record is valid
            If Not ValidRecord() Then Exit Sub
            '// assign panel ID, account number and receiver group
            ' //... ... of each address selected to local variables
            '// check add_list array First because it has the latest info
            listselectedIndex = FrmCustomer.tg_customer.CurrentRow.Index


            ' A negative row index stops the run without the cleanup that hides the progress
            ' panel.
            If listselectedIndex < 0 Then Exit Sub

            listSelectedPanel_id = gSubscriberPanel(listselectedIndex).panel_id

            Account_Number = gSubscriberPanel(listselectedIndex).account_number

            Receiver_Group = gSubscriberPanel(listselectedIndex).Receiver_Group
            strColName = gSubscriberPanel(listselectedIndex).First_name
            strSortName = gSubscriberPanel(listselectedIndex).last_name
            strBusiness = gSubscriberPanel(listselectedIndex).Business
            OpPanel_Type_REV_ID = gSubscriberPanel(listselectedIndex).panel_type_rev_id
            ' The account's Account_ID is used both as the operator key for GetOperator and as
            ' account_id in the SUBSCRIBER update.
            OperatorID = gSubscriberPanel(listselectedIndex).Account_ID
            lDeleteUnattendedJobs = gSubscriberPanel(listselectedIndex).Unattended_Batch_ID


            '// get the default operator if any is specified for the account
            Success = GetOperator(OperatorKeys, OperatorID, mySQLError, DownloadError, Password, OperatorInstance, OperatorOpenedTime)
            ' A non-zero result from GetOperator ends the whole run before anything is deleted.
            If Success Then GoTo DeleteRecOut

            '// check if the operator account is closed
            If Not IsDBNull(Password) Then
                ' The cursor is reset so the user is not shown the wait cursor while answering the
                ' prompt.
                Cursor.Current = System.Windows.Forms.Cursors.Default
                ' A non-null Password marks the account as open elsewhere; the opened time is
                ' added to the prompt only when it is present, formatted like "Mar/05 09:30 A".
                If Not IsDBNull(OperatorOpenedTime) Then
                    Success = MsgBox(I18N(135, "Account ") & Receiver_Group & "-" & Account_Number & I18N(136, " is currently opened by ") & vbCr & VB.UCase(OperatorInstance) & " as of " & VB6.Format(OperatorOpenedTime, "mmm/dd hh:nn A/P") & vbCr & vbCr & "Delete this account while it is opened by another user?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION)
                Else
                    Success = MsgBox(I18N(135, "Account ") & Receiver_Group & "-" & Account_Number & I18N(136, " is currently opened by ") & vbCr & VB.UCase(OperatorInstance) & vbCr & vbCr & "Delete this account while it is opened by another user?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, DOWNLOAD_CAPTION)
                End If
                If Success = MsgBoxResult.Cancel Then GoTo DeleteRecOut
            Else
                Dim strMsg As Object
                ' Confirmation text lists account, business and name, with the panel name added
                ' only when the revision ID falls inside Panel_type_Rev_Text's bounds.
                strMsg = I18N(137, "The following subscriber account will be deleted.") & vbCr & vbCr
                '// display the message including the customer

                '// number and first and last name
                strMsg = strMsg & I18N(138, "Account - ") & Receiver_Group & "-" & Account_Number & vbCr
                strMsg = strMsg & I18N(139, "Business - ") & Trim(strBusiness) & vbCr

                strMsg = strMsg & I18N(140, "Name - ") & Trim(strColName) & " " & Trim(strSortName) & vbCr

                ' The bounds check keeps an unknown revision ID from indexing outside the array;
                ' such IDs simply leave the panel line out.
                If CShort(OpPanel_Type_REV_ID) >= LBound(Panel_type_Rev_Text) And CShort(OpPanel_Type_REV_ID) <= UBound(Panel_type_Rev_Text) Then
                    strMsg = strMsg & I18N(141, "Panel Name - ") & Panel_type_Rev_Text(CShort(OpPanel_Type_REV_ID)).PTR_Text
                End If

                '// verify the deletion on selected records
                If intRecordCount > 1 Then GoTo DeleteOk
                ' Only single-account deletes reach this prompt; bulk runs jump past it, though
                ' the open-account prompt above still appears for each account.
                Success = MsgBox(strMsg, MsgBoxStyle.OkCancel + MsgBoxStyle.Question)

                If Success = MsgBoxResult.Cancel Then GoTo DeleteRecOut

            End If

' Bulk runs and accepted prompts both continue here.
DeleteOk:

            '// display the gHourGlass cursor while operation is completed
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            '//to check if the subscriber still there first open the DBR
            If DBRLookup(OperatorID, BeginDate, EndDate) Then

                '// then lookup the current record at index k

                '//...convert it for the transaction in the Unattended Log

                DBRDate = DateSerial(Year(Now), Month(Now), DateAndTime.Day(Now)).ToOADate

                DBDateTime = DBRDate + TimeSerial(Hour(Now), Minute(Now), 0).ToOADate

                ' Log and batch deletes run only in file mode; under ODBC, DBRLookup already
                ' returned 0, so this block is not reached.
                If gODBC = 0 Then

                    '//first, delete any unattended logs associated with the subscriber/
                    SQL = "DELETE FROM Unattended_Log" & " WHERE Panel_ID = " & listSelectedPanel_id

                    If Not UpdateDownloadRecords(SQL) Then
                        MsgBox(I18N(142, "Unable to delete log!"), MsgBoxStyle.Critical, Me.Text)
                        GoTo DeleteRecOut
                    End If
                End If

                ' Batch cleanup runs only when the account has a job batch (ID above 0), deleting
                ' child rows before the Unattended_Batches row.
                If lDeleteUnattendedJobs > 0 Then

                    If gODBC = 0 Then
                        '//first, delete any unattended logs associated with the subscriber/
                        SQL = "DELETE FROM Unattended_Errors" & " WHERE Batch_ID = " & lDeleteUnattendedJobs

                        If Not UpdateDownloadRecords(SQL) Then
                            MsgBox(I18N(142, "Unable to delete log!"), MsgBoxStyle.Critical, Me.Text)
                            GoTo DeleteRecOut

                        End If

                        SQL = "DELETE FROM Unattended_Batch_Commands" & " WHERE Unattended_Batch_ID = " & lDeleteUnattendedJobs


                        If Not UpdateDownloadRecords(SQL) Then
                            MsgBox(I18N(143, "Unable to delete Batch!"), MsgBoxStyle.Critical, Me.Text)

                            GoTo DeleteRecOut
                        End If

                        ' Steps are matched through their command's Download_Batch_ID, so they
                        ' must go before the Download_Commands rows that this subquery reads.
                        SQL = "DELETE FROM Download_Command_steps" & " WHERE Download_Commands_ID IN (SELECT Download_Commands_ID FROM Download_Commands WHERE Download_Batch_ID = " & lDeleteUnattendedJobs & ")"


                        If Not UpdateDownloadRecords(SQL) Then

                            MsgBox(I18N(144, "Unable to delete from Download_Command_steps!"), MsgBoxStyle.Critical, Me.Text)

                            GoTo DeleteRecOut
                        End If


                        SQL = "DELETE FROM Download_Commands" & " WHERE Download_Batch_ID = " & lDeleteUnattendedJobs


                        If Not UpdateDownloadRecords(SQL) Then

                            MsgBox(I18N(145, "Unable to delete from Download_Commands!"), MsgBoxStyle.Critical, Me.Text)
                            GoTo DeleteRecOut
                        End If


                        ' A failure at any step leaves the earlier deletes in place; no rollback
                        ' is done.
                        SQL = "DELETE FROM Unattended_Batches" & " WHERE Unattended_Batch_ID = " & lDeleteUnattendedJobs

                        If Not UpdateDownloadRecords(SQL) Then
                            MsgBox(I18N(146, "Unable to delete from Unattended_Batches!"), MsgBoxStyle.Critical, Me.Text)

                            GoTo DeleteRecOut
                        End If
                    End If
                End If
            End If

            '        '//turn off the account deleted flag
            SQL = "UPDATE SUBSCRIBER"
            ' Runs in both modes and whether or not DBRLookup found the account.
            SQL = SQL & " SET subscriber_status = 0"
            SQL = SQL & " WHERE account_id = " & CStr(OperatorID)

            ' Under ODBC the result is stored in Success but does not stop the run, unlike the
            ' file path, which ends the run on failure.
            If gODBC Then
                Success = ODBC_Execute(hdbc, SQL, "UPDATE SUBSCRIBER", rc)
            Else

                If Not UpdateDownloadRecords(SQL) Then
                    MsgBox(I18N(147, "Unable to update subscriber!"), MsgBoxStyle.Critical, Me.Text)
                    GoTo DeleteRecOut

                End If
            End If
            Dim i As Integer

            ' ID_list has one slot, so history is written one panel ID per account.
            ID_list(0) = listSelectedPanel_id

            Call LogHistory(2164, "account deleted", "account deleted", ID_list, user_id, 1)

            Dim j As Short
            '// now remove this account from gSusbcriberPanel array
            For j = listselectedIndex To UBound(gSubscriberPanel) - 1
                ' Shifts every later entry down by one to overwrite the deleted one. Example: with
                ' four entries and index 1 deleted, entries 2 and 3 move to 1 and 2; the count
                ' becomes 3 and the array is resized to 0..2, dropping the stale copy at the end.
                gSubscriberPanel(j).account_number = gSubscriberPanel(j + 1).account_number
                gSubscriberPanel(j).last_name = gSubscriberPanel(j + 1).last_name
                gSubscriberPanel(j).First_name = gSubscriberPanel(j + 1).First_name
                gSubscriberPanel(j).Zip = gSubscriberPanel(j + 1).Zip
                gSubscriberPanel(j).Business = gSubscriberPanel(j + 1).Business
                gSubscriberPanel(j).user_field1 = gSubscriberPanel(j + 1).user_field1
                gSubscriberPanel(j).user_field2 = gSubscriberPanel(j + 1).user_field2
                gSubscriberPanel(j).Account_ID = gSubscriberPanel(j + 1).Account_ID
                gSubscriberPanel(j).panel_id = gSubscriberPanel(j + 1).panel_id
                gSubscriberPanel(j).panel_type_rev_id = gSubscriberPanel(j + 1).panel_type_rev_id
                gSubscriberPanel(j).Receiver_Group = gSubscriberPanel(j + 1).Receiver_Group
                gSubscriberPanel(j).Last_Upload = gSubscriberPanel(j + 1).Last_Upload
                gSubscriberPanel(j).Last_Download = gSubscriberPanel(j + 1).Last_Download
                gSubscriberPanel(j).panel_phone = gSubscriberPanel(j + 1).panel_phone
                gSubscriberPanel(j).Date_Time = gSubscriberPanel(j + 1).Date_Time
                gSubscriberPanel(j).Unattended_Batch_ID = gSubscriberPanel(j + 1).Unattended_Batch_ID
            Next j
            ' The count is lowered even though the loop above copies only the listed fields.
            gSubscriberPanelCount = gSubscriberPanelCount - 1
            If gSubscriberPanelCount > 0 Then
                ' When the count reaches 0 the array keeps its old size; only the count marks it
                ' empty.
                ReDim Preserve gSubscriberPanel(gSubscriberPanelCount - 1)
            End If

            ' A True comparison stored in a Short becomes -1 and False becomes 0, so D is -1 while
            ' entries remain and 0 when the list is empty.
            D = (gSubscriberPanelCount > 0)
            ' With the list empty, enable_customer_controls gets Not 0, which is -1, and the run
            ' ends without hiding the progress panel.
            If Not D Then
                enable_customer_controls(Not D)
                GoTo DeleteRecOut
            Else
                ' Clamps the local index to the new last entry when the deleted one was at the
                ' end; the next pass reads CurrentRow again anyway.
                If listselectedIndex >= gSubscriberPanelCount Then

                    listselectedIndex = gSubscriberPanelCount - 1
                End If
            End If

            ' DoEvents lets the grid repaint before focus moves back to it.
            FrmCustomer.tg_customer.Refresh()
            Application.DoEvents()
            If FrmCustomer.tg_customer.Enabled = True Then
                FrmCustomer.tg_customer.Focus()

            End If

            ' A single-account run stops after its first pass even if the user had confirmed.
            If intRecordCount = 1 Then

                Exit For

            End If

            ' The lh_ fields and the progress text are updated only on multi-account passes.
            lh_lngPanel_id = 0
            lh_Account_Number = ""
            lh_Receiver_Group = ""
            lh_Unattended_Batch_id = 0
            pnlGuage.Text = CStr(k)

        Next k
' Reached when the loop finishes or exits after one account; it is the only path that hides the
' progress panel.
DeleteRecOutExit:

        '// tell user operation is done by putting
        '// ...hour glass away
        Cursor.Current = System.Windows.Forms.Cursors.Default
        pnlGuage.Visible = False

' Early-exit and error path: it restores the cursor but leaves pnlGuage as it is.
DeleteRecOut:
        Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub


' Every runtime error is shown and ends the run; nothing is retried here.
ErrLine:
        MsgBox("Error: " & ErrorToString(), MsgBoxStyle.Critical, "Runtime Error")
        Resume DeleteRecOut
        Resume
    End Sub

    ''' <summary>
    ''' Handles the job grid. With nDeleteOption 1 it marks batches with state 10 instead of
    ''' deleting rows, skipping jobs that are Rescheduling or Processing. With nDeleteOption 3 it
    ''' deletes Unattended_Log rows for the chosen panels. A non-zero repeat covers every DSJobs
    ''' row; zero covers only the job in gSubscriberDetails. Both paths build an SQL IN list and
    ''' write one history entry for the affected panel IDs.
    ''' </summary>
    Private Sub DelSelectedRow(ByRef repeat As Short)

        '// this procedure called to delete the selected row in the panel grid
        '// check if the user is answering yes to delete all rows if so
        '// workcopy will be used to select its records


        Dim DBR_MGR As Object
        Dim lPanelID As Integer
        Dim LBeginDate As Double
        Dim LEndDate As Double
        Dim v As Boolean
        Dim JobSkipped As Boolean
        Dim strSQL As String
        Dim i As Integer
        Dim lListSelectedIndex As Short
        Dim Success As Short
        Dim rc As Integer
        Dim rcDelete As Integer
        Dim Retry As Short
        Dim lAccountNumber As String
        Dim lReceiverGroup As String
        Dim lPanelTypeRev_ID As Integer
        Dim lUnattendedBatchID As Integer
        Dim Ans As Short
        Dim strJobState As String
        Dim JobState As String
        Dim strMsg As String
        Dim ID_list() As Integer
        Dim lSourceGroup As Object
        Dim retAccountID, lOperatorID As Integer
        Dim strOperatorName As String
        Dim lOpPanelTypeRevID As Integer
        Dim dtmOperatorOpenedTime As Double
        Dim strBatchID As String
        Dim ID_Cnt As Short
        Dim strBatchSQL As String
        Dim Status As Short

        On Error GoTo ErrHandler_Renamed

        ' lSourceGroup keeps the current row index, or stays Nothing when no row is selected.
        If Not FrmCustomer.tg_customer.CurrentRow Is Nothing Then lSourceGroup = FrmCustomer.tg_customer.CurrentRow.Index

        JobIsThere = False

        ID_Cnt = 0

        ' strBatchID collects batch IDs as a parenthesised list for the WHERE ... IN clause below.
        If nDeleteOption = 1 Then

            strBatchID = "("

            ' Every row in DSJobs is checked; skipped rows add nothing to the list or to ID_list.
            If repeat Then

                For Status = 0 To DSJobs.Tables(0).Rows.Count - 1

                    ' The state2 column is compared with the same localized I18N text, so it must
                    ' hold those display strings.
                    If DSJobs.Tables(0).Rows(Status).Item("state2") = I18N(82, "Rescheduling") Or DSJobs.Tables(0).Rows(Status).Item("state2") = I18N(83, "Processing") Then
                        If DSJobs.Tables(0).Rows(Status).Item("state2") = I18N(82, "Rescheduling") Then
                            JobState = I18N(82, "Rescheduling")
                        Else
                            JobState = I18N(83, "Processing")
                        End If
                        JobIsThere = True

                        JobSkipped = True

                    Else

                        ' Adds "id, " for each deletable job; the final iteration trims the
                        ' trailing separator.
                        strBatchID = strBatchID & DSJobs.Tables(0).Rows(Status).Item("Unattended_Batch_ID") & ", "

                        ' ID_list grows by one per deletable job, so after the loop it holds
                        ' exactly ID_Cnt panel IDs.
                        ReDim Preserve ID_list(ID_Cnt)

                        ID_list(ID_Cnt) = DSJobs.Tables(0).Rows(Status).Item("panel_id")

                        ID_Cnt = ID_Cnt + 1

                        v = True

                    End If

                    ' The closing step runs on the last row whether that row was kept or skipped.
                    If Status = DSJobs.Tables(0).Rows.Count - 1 Then

                        strBatchID = RTrim(strBatchID)
                        ' Replaces a trailing comma with a space. Example: IDs 7 and 9 give "(7,
                        ' 9, ", then "(7, 9," after RTrim, then "(7, 9 " and finally "(7, 9 )". If
                        ' every row was skipped, the result is "()", but v stays False so no
                        ' update runs.
                        If Mid(strBatchID, Len(strBatchID), 1) = "," Then Mid(strBatchID, Len(strBatchID), 1) = " "

                        strBatchID = strBatchID & ")"

                    End If

                Next

                ' One notice covers all skipped jobs, and it appears after the list is built.
                If JobSkipped Then
                    Dim Message As String = I18N(193, "Jobs in the following states will not be deleted !") & vbCr & I18N(194, "  1. Jobs which are getting Processed ") & vbCr & I18N(195, " 2. Jobs which are getting Rescheduled.")
                    MsgBox(Message, MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information)
                End If

            Else
                ' The single-job path needs a selected grid row; the job's data itself comes from
                ' gSubscriberDetails.
                If (FrmCustomer.tg_customer.CurrentRow Is Nothing) Then

                    MsgBox(I18N(196, "Please Select a Job to Delete !"), MsgBoxStyle.ApplicationModal + MsgBoxStyle.Information)

                    GoTo DelSelectedRow_EXIT
                End If
                ' An empty subscriber list returns at once, skipping the exit label.
                If gSubscriberPanelCount > 0 Then
                    ' JobState stays empty unless the job is Rescheduling or Processing; that
                    ' empty value is what allows the delete below.
                    If gSubscriberDetails.state = I18N(82, "Rescheduling") Or gSubscriberDetails.state = I18N(83, "Processing") Then
                        If gSubscriberDetails.state = I18N(82, "Rescheduling") Then
                            JobState = I18N(82, "Rescheduling")
                        Else
                            JobState = I18N(83, "Processing")
                        End If
                    End If
                Else
                    Exit Sub
                End If

                If JobState <> "" Then

                    strMsg = I18N(84, "The Job is in %s State.")

                    ' Sprintf puts the state text where the %s placeholder is and writes the
                    ' result into strJobState.
                    Call Sprintf(strJobState, strMsg, JobState)

                    MsgBox(strJobState & vbCr & I18N(85, "You cannot delete this job !!!"), MsgBoxStyle.Information)

                    v = False

                Else
                    ' The single-job list holds one ID, e.g. "(" plus 12 gives "(12)".
                    strBatchID = strBatchID & gSubscriberDetails.Unattended_Batch_ID & ")"

                    ReDim Preserve ID_list(ID_Cnt)

                    ID_list(ID_Cnt) = gSubscriberDetails.panel_id

                    ID_Cnt = ID_Cnt + 1

                    v = True
                End If

            End If

            ' v is True only when at least one job can be marked.
            If v Then

                ' Sets state to 10 and records the current user on every listed batch instead of
                ' deleting the batch rows.
                strBatchSQL = "UPDATE unattended_batches SET state = " & 10

                strBatchSQL = strBatchSQL & " , user_id = " & user_id

                strBatchSQL = strBatchSQL & " WHERE Unattended_Batch_ID in " & strBatchID

                GetDownloadRecords1(strBatchSQL)

            End If

            ' History is written only when ID_list has at least one panel ID.
            If ID_Cnt >= 1 Then
                Call LogHistory(2383, "----", HISTORY_JOB_DELETED, ID_list, user_id, 1)
            End If

        ElseIf nDeleteOption = 3 Then


            ID_Cnt = 0

            strBatchID = "("

            ' Log deletion ignores job state; every DSJobs row contributes its panel ID.
            If repeat Then

                For Status = 0 To DSJobs.Tables(0).Rows.Count - 1

                    ' The last row closes the list. Example: panel IDs 4 and 8 give "(4, 8)".
                    If Status = DSJobs.Tables(0).Rows.Count - 1 Then

                        strBatchID = strBatchID & DSJobs.Tables(0).Rows(Status).Item("panel_ID").ToString & ")"

                    Else

                        strBatchID = strBatchID & DSJobs.Tables(0).Rows(Status).Item("panel_ID").ToString & ", "

                    End If


                    ReDim Preserve ID_list(ID_Cnt)

                    ID_list(ID_Cnt) = DSJobs.Tables(0).Rows(Status).Item("panel_ID")

                    ID_Cnt = ID_Cnt + 1

                Next
            Else

                strBatchID = strBatchID & gSubscriberDetails.panel_id & ")"

                lPanelID = gSubscriberDetails.panel_id

                ReDim Preserve ID_list(ID_Cnt)

                ID_list(ID_Cnt) = gSubscriberDetails.panel_id

                ID_Cnt = ID_Cnt + 1

            End If

            ' An empty DSJobs leaves the list unclosed, so the method leaves before building the
            ' DELETE.
            If ID_Cnt = 0 Then GoTo DelSelectedRow_EXIT

            strBatchSQL = "DELETE FROM Unattended_Log"

            strBatchSQL = strBatchSQL & " WHERE Panel_ID IN " & strBatchID


            ' Under ODBC the affected-row count goes into rcDelete, and a failure does not stop
            ' the history entry.
            If gODBC Then
                Success = ODBC_Execute(hdbc, strBatchSQL, "DELETE From Unattended_Log", rcDelete)

            Else

                ' In file mode a failed delete shows a connection message and skips the history
                ' entry.
                If Not UpdateDownloadRecords(strBatchSQL) Then

                    MsgBox(I18N(105, "Unable to connect to Database!"), MsgBoxStyle.Critical, Me.Text)

                    GoTo DelSelectedRow_EXIT
                End If
            End If

            If ID_Cnt >= 1 Then

                Call LogHistory(2448, "----", HISTORY_LOG_DELETED, ID_list, user_id, 1)
            End If

        End If

        ' Both values are copied from gSubscriberDetails on every path that reaches here.
        lPanelID = gSubscriberDetails.panel_id

        lUnattendedBatchID = gSubscriberDetails.Unattended_Batch_ID

' Common exit; a statement handle held in rc is freed here when it is non-zero.
DelSelectedRow_EXIT:

        If rc Then
            Success = mysqlFreeStmt(rc, 3)
            Success = mysqlFreeStmt(rc, 1)

        End If


        Exit Sub

ErrHandler_Renamed:
        ' Database errors are sorted here; busy errors are retried with the same scheme as
        ' Delete_All_Jobs, and the others end the method.
        Select Case Err.Number

            ' This case shows the no-selection message and then leaves through the exit label.
            Case 3021

                MsgBox(I18N(154, "No current record is selected in the grid"), MsgBoxStyle.Critical, DOWNLOAD_CAPTION)

            ' Retries the failing statement immediately and without limit.
            Case 3197
                Resume

            ' The first five busy errors wait 1 to 4 seconds and retry; the sixth asks the user,
            ' and Retry starts the count again at 1.
            Case 3186, 3260

                '    //..  the database is being used by another user
                '    //....tell user database is busy and repeat operation
                Retry = Retry + 1

                If Retry > 5 Then
                    Success = MsgBox(I18N(12, "Database busy, could not save, try again?"), MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "DelSelectedRow")
                    If Success = MsgBoxResult.Retry Then
                        Retry = 1
                    Else
                        Resume DelSelectedRow_EXIT
                    End If
                End If

                Application.DoEvents()

                Dim l As Double
                l = Now.ToOADate + ((3 * VBMath.Rnd) + 1) / 86400

                Do Until Now > DateTime.FromOADate(l)
                    Application.DoEvents()
                Loop

                Resume
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "DelSelectedRow")
        End Select

        ' Reached after the no-selection message and after any unexpected error.
        Resume DelSelectedRow_EXIT
        Resume

    End Sub

	
	''' <summary>
	''' Centers the form and loads localized strings, then sets up help: the help folder comes from
	''' an INI file, the compiled help file and XML map are read from that folder, and help IDs are
	''' applied to the form and its controls. No error handler is active here, so a missing XML map
	''' raises out of Load.
	''' </summary>
	Private Sub frmdelog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim clsini As SystemUtilityDNET.clsIniFile
        Dim helpfile As String
        Dim parentFormNode As Xml.XmlNode
        Dim helpid As String

        Centerform(Me)

        SetI8NModule("Shell32", "Viewer")

        LoadInitStrings(Me, False)


        ''Setting up Help File
        clsini = New SystemUtilityDNET.clsIniFile
        ' The third argument is the folder used when the INI entry is absent.
        helpfile = clsini.ini_get("helpfileinfo", "helpfilepath", "c:\compass")

        HelpProvider1.HelpNamespace = helpfile + "\Compass20Help.chm"


        ' Loads the map that pairs this form and its control names with help topic IDs.
        xmlDoc.Load(helpfile + "\compass2Help_view.xml")

        ' The form's Name is placed in the XPath, so the map must hold a ParentForm element with
        ' that exact Name.
        parentFormNode = xmlDoc.SelectSingleNode("Compass2Help/ParentForm[@Name='" + Me.Name + "']")

        'make sure the node exists
        If parentFormNode Is Nothing Then

        Else

            ' A missing HelpTopicID attribute yields Nothing, which leaves the form without a help
            ' keyword while still applying control help below.
            helpid = If(parentFormNode.Attributes.ItemOf("HelpTopicID") Is Nothing, Nothing, parentFormNode.Attributes.ItemOf("HelpTopicID").Value)
            If helpid Is Nothing Then

            Else

                Me.HelpProvider1.SetHelpKeyword(Me, helpid)
                Me.HelpProvider1.SetHelpNavigator(Me, HelpNavigator.TopicId)

            End If

            ' Control help is applied only when the form's node exists.
            ApplyHelpID(parentFormNode, Me)

        End If

        ' Initialized on load and shut down in FormClosed; the two calls must stay paired.
        HelpViewer.HelpViewer_Initialize()

        HelpViewer.SubClassingControlsKeyDown(Me)

    End Sub

    Private Sub frmdelog_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        

        HelpViewer.HelpViewer_ShutDown()

    End Sub

	
	Private Sub refresh_data()
		
	End Sub
	
	
	''' <summary>
	''' Returns -1 (valid) when there is no current row or when it has a non-negative index; returns
	''' 0 only for a negative index.
	''' </summary>
	Private Function ValidRecord() As Short
		On Error GoTo ErrLine

        ValidRecord = -1

        ' With no current row this still returns -1, so callers must check CurrentRow themselves.
        If FrmCustomer.tg_customer.CurrentRow IsNot Nothing Then
            If FrmCustomer.tg_customer.CurrentRow.Index < 0 Then
                ValidRecord = 0
            End If
        End If

ValidRecordExit:
        Exit Function

ErrLine:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "ValidRecord")
                Resume ValidRecordExit
                Resume
        End Select
	End Function
	
    ''' <summary>
    ''' Each radio button's Tag must hold its index as a number. The conversion runs before On Error
    ''' is set, so a Tag that cannot convert is not handled by ErrLine.
    ''' </summary>
    Private Sub optDel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optDel_2.CheckedChanged, _optDel_1.Click, _optDel_0.Click

        Dim Index As Short = CInt(CType(sender, RadioButton).Tag)
        On Error GoTo ErrLine

        ' Options 0 and 1 enable OK; option 2 leaves it as it is.
        Select Case Index
            Case 0
                '////
                If (Not btnOk.Enabled) Then btnOk.Enabled = True

            Case 1
                '////
                If (Not btnOk.Enabled) Then btnOk.Enabled = True
            Case 2

        End Select

optDelExit:
        Exit Sub

ErrLine:
        MsgBox("Error: " & ErrorToString(), MsgBoxStyle.Critical, "Runtime Error")
        Resume optDelExit
    End Sub

    ''' <summary>
    ''' Walks the control tree recursively. Leaf controls are matched by Name against Control
    ''' elements directly under the form's node, whatever their nesting depth on the form.
    ''' Containers that have children are only searched, never given help themselves.
    ''' </summary>
    Private Sub ApplyHelpID(ByVal parentFormNode As Xml.XmlNode, ByVal ctrl As Control)
        Dim i As Integer
        Dim Id As Integer

        Dim controlNode As XmlNode
        Dim controlHelpID As String

        For i = 0 To ctrl.Controls.Count - 1
            If ctrl.Controls(i).Controls.Count > 0 Then
                ApplyHelpID(parentFormNode, ctrl.Controls(i))
            Else
                ' The name goes into the XPath as-is; controls with no matching element are
                ' skipped.
                controlNode = parentFormNode.SelectSingleNode("Control[@Name='" + ctrl.Controls(i).Name + "']")

                If controlNode Is Nothing Then
                    Continue For

                End If
                ' A matching element without HelpTopicID is skipped the same way as a control with
                ' no element.
                controlHelpID = If(controlNode.Attributes.ItemOf("HelpTopicID") Is Nothing, Nothing, controlNode.Attributes.ItemOf("HelpTopicID").Value)

                If controlHelpID Is Nothing Then
                    Continue For
                End If

                HelpProvider1.SetHelpKeyword(ctrl.Controls(i), controlHelpID)
                HelpProvider1.SetHelpNavigator(ctrl.Controls(i), HelpNavigator.TopicId)


            End If
        Next i
    End Sub
End Class
