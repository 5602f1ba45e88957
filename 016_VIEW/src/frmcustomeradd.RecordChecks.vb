' Validation and button handling for the panel/customer form: closing, printing, checking whether
' a receiver group and account pair or a panel phone number is already used, deciding whether a
' panel type change is allowed, and detecting a revision downgrade that needs default commands
' re-downloaded. The database checks use either an ODBC statement handle, when gODBC is set, or
' ADO recordsets. check_change_panel_type sets the form-level ChangingADTToNonADT flag for one
' specific type change. Each routine follows the same error pattern: On Error jumps to a handler
' that shows the error number and text and then resumes at a label that exits or cleans up.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmcustomeradd
	Inherits System.Windows.Forms.Form
	' ' Add or delete a Panel Site record.  Also adds, modifies and deletes entries
	' ' for the panel's voice time group

    Dim ChangingADTToNonADT As Short

	''' <summary>
	''' Error 5 raised while closing is ignored, and execution resumes after the Close call; any
	''' other error is shown in a message box before the handler exits through L0.
	''' </summary>
	Private Sub btnmodifycancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnmodifycancel.Click
        On Error GoTo L1
        
        Me.Close()
L0:		Exit Sub
L1:

        Select Case Err.Number
            Case 5 'Method, string not updated
                Resume Next
		End Select
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "btnmodifycancel_click")
		Resume L0
	End Sub

	Private Sub btnPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPrint.Click
        On Error GoTo L3
        
        Dim intPrintCounter As Integer
        Dim intresp As MsgBoxResult
        Dim strpanel_descript As String
        Dim errnum As Integer
        Dim errdesc As String
        Dim proc_name As String
        
        Dim CompassCommonUtil As New COMPASSCOMMONUTILLib.CompassCommonUtilClass
        Dim objSUTL1 As New SystemUtilityDNET.clsIniFile
        Dim OldDefaultPrinter As String = ""
        Dim strNewPanelsite_PrinterName As String = ""
        ' The current system default printer is read first so it can be passed to ini_get as the
        ' fallback when PrinterInfo has no CompassDefaultPrinter entry.
        CompassCommonUtil.GetDefaultPrinterName(OldDefaultPrinter)
        strNewPanelsite_PrinterName = Trim(objSUTL1.ini_get("PrinterInfo", "CompassDefaultPrinter", OldDefaultPrinter))
        ' Comparing a String with Nothing treats an empty string as equal, so the system default
        ' is changed only when a non-blank printer name results.
        If strNewPanelsite_PrinterName <> Nothing Then
            CompassCommonUtil.SetDefaultPrinter(strNewPanelsite_PrinterName)
        End If
        PrintDocument1.PrinterSettings.PrinterName = strNewPanelsite_PrinterName
        ' StandardPrintController prints without the progress dialog that the default print
        ' controller shows.
        PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController()
        PrintDocument1.Print()
        Exit Sub

        If txtReceiver.Text <> "" And txtAccount.Text <> "" And cscombopanel.SelectedIndex <> - 1 Then
            Print_Customer_Detail_page()
        Else
            MsgBox(Internationalization.I18N(CStr(202), "Printing Customer Detail requires entry of a receiver number,") & vbCr & Internationalization.I18N(CStr(203), "an account number, and selection of a panel from the panels list."), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
        End If
L1:		Exit Sub
L3:
        ' Error 5 leaves quietly through L1. Other errors go to DisplayErrorMsg, and Err's number
        ' and description are then put back so they still describe the failure when the handler
        ' resumes.
        Select Case Err.Number
            Case 5 'Method, string not updated
                GoTo L1
        End Select
        
        errnum = Err.Number
        errdesc = Err.Description
        proc_name = "btnPrint_Click"
        
        Call DisplayErrorMsg(errnum, errdesc, proc_name)
        Err.Description = errdesc
        Err.Number = errnum
        Resume L1

        Resume
    End Sub

	Private Function Check_Account_Dups(ByRef account As Object, ByRef rcvr_group As Object) As Short
        On Error GoTo L2
        
        '----------------------------------------------------------
        'PURPOSE:  Checks to see if a receiver group and account number
        '           combination is already in use.  This function will
        '           return FALSE if no dup is found.
        '
        'IF THE FUNCTION FAILS RETURNS TRUE SO THAT MAIN TABLE CLOSES
        '-----------------------------------------------------------

        Dim strSQL As String
        Dim rstDup As ADODB.Recordset
        Dim dupAccount_id As Integer
        Dim mSubscriber_status As Integer
        Dim mSubscriber_status2 As Short
        Dim errnum As Integer
        Dim errdesc As String
        Dim proc_name As String
        Dim cr As String
        Dim hstmt As Integer
        Dim retcode As Short
        Dim ret_code As Short

        ' VB True is -1, so this matches the True assigned below. Every path that does not
        ' explicitly set False, including a runtime error, reports the combination as unusable.
        Check_Account_Dups = -1 'Set default to true, SO THAT MAIN TABLE CLOSES
        'IF THE FUNCTION FAILS

        strSQL = "SELECT account_id, Subscriber_status"
        strSQL = strSQL & " FROM Subscriber"

        ' Single quotes are doubled for the SQL literal, and appending "" turns a Nothing argument
        ' into an empty string before Replace.
        strSQL = strSQL & " WHERE Receiver_group = '" & Replace(rcvr_group & "", "'", "''") & "'"
        strSQL = strSQL & " AND account_number = '" & Replace(account & "", "'", "''") & "'"

        If gODBC Then
            retcode = mySQLAllocStmt(hdbc, hstmt)

            retcode = SQLExecDirect(hstmt, strSQL, Len(strSQL))

            If (retcode <> SQL_SUCCESS) Then
                errnum = odbc_showError(hstmt, "Check Account dups select from subscriber")
                Check_Account_Dups = True
                GoTo L1
            End If

            ' Only the first matching row is read. SQL_NO_DATA_FOUND means the pair is free and
            ' returns False, while any other non-success fetch result is treated as a duplicate.
            retcode = SQLFetch(hstmt)
            If (retcode = SQL_SUCCESS) Then
                retcode = ODBC_GetData(hstmt, 1, dupAccount_id, ret_code)
                retcode = ODBC_GetData(hstmt, 2, mSubscriber_status2, ret_code)

            ElseIf (retcode = SQL_NO_DATA_FOUND) Then
                Check_Account_Dups = False
                GoTo L1

            Else
                Check_Account_Dups = True
                GoTo L1

            End If
            ' The handle stays nonzero, so the cleanup at L1 also calls mysqlFreeStmt on it with
            ' option 1, on this path and every other one.
            retcode = mysqlFreeStmt(hstmt, 0)
        Else
            rstDup = GetDownloadRecords(strSQL)

            ' A missing recordset and an empty one both count as "no duplicate" and return False.
            If (rstDup Is Nothing) Then
                Check_Account_Dups = False
                GoTo L1
            ElseIf rstDup.RecordCount <= 0 Then
                Check_Account_Dups = False
                GoTo L1
            End If

            dupAccount_id = rstDup.Fields("Account_ID").Value

            ' A null status is read as 0, so it takes the same "to be purged" branch below as a
            ' deleted account.
            If IsDBNull(rstDup.Fields("subscriber_status").Value) Then
                mSubscriber_status2 = 0
            Else
                mSubscriber_status2 = CShort(rstDup.Fields("subscriber_status").Value)
            End If
        End If

        ' If the match is this record's own account (Maccount_id), it is accepted only when
        ' gCustomer_status is 1. Otherwise a message is shown and the result stays True. For
        ' example, row account_id 500, Maccount_id 500, gCustomer_status 2 and status 0 gives the
        ' "to be purged" message and returns True.
        If dupAccount_id = Maccount_id Then
            If gCustomer_status = 1 Then
                Check_Account_Dups = False
            ElseIf mSubscriber_status2 = 0 Then
                MsgBox(rcvr_group & " - " & account & vbCr & Internationalization.I18N(CStr(7), "Receiver group and Account number combination already in use (to be purged), please re-enter a valid combination!"), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
            Else
                MsgBox(rcvr_group & " - " & account & vbCr & Internationalization.I18N(CStr(8), "Receiver group and Account number combination already in use, please re-enter a valid combination!"), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
            End If
        Else
            ' A match with a different account is always rejected. Status 0 gets the advice to
            ' purge the deleted account first, and any other status gets the generic message.
            If mSubscriber_status2 = 0 Then
                'purged account
                MsgBox(rcvr_group & " - " & account & vbCr & Internationalization.I18N(CStr(9), "There is a deleted panel to be purged that is already using the selected Receiver group and Account number combination.") & vbCr & "Please re-enter a valid combination or purge the deleted account" & vbCr & "(selecting 'Tools' from the menu) before adding a new one with the same combination!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
            Else
                MsgBox(rcvr_group & " - " & account & vbCr & Internationalization.I18N(CStr(8), "Receiver group and Account number combination already in use, please re-enter a valid combination!"), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
            End If
        End If
' Reached from every exit, including the error handler through Resume L1, so the ODBC handle and
' the ADO recordset are released once here.
L1:
        If hstmt <> 0 Then
            retcode = mysqlFreeStmt(hstmt, 1)
        End If
        If Not rstDup Is Nothing Then
            rstDup.Close()
            rstDup = Nothing
        End If


        Exit Function
' Case 5 takes no special action, so every error is shown. The function returns whatever was last
' assigned, which is -1 unless an earlier step set False.
L2:
        Select Case Err.Number
            Case 5 'Method, string not updated
        End Select
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Check_Account_Dups")
        Resume L1
        Resume
    End Function

	''' <summary>
	''' Returns 0 to allow the panel type change and True to abort it. The old type is the argument,
	''' and the new type comes from the item data of the selected cscombopanel entry.
	''' </summary>
	Private Function check_change_panel_type(ByRef mPanel_name_ID As Integer) As Short
        On Error GoTo L1
        check_change_panel_type = 0
        Dim current_panel_name_id As Integer

        ' Check to see if the panel type changed
        current_panel_name_id = VB6.GetItemData(cscombopanel, cscombopanel.SelectedIndex)
        ' When the stored type is 0 or equals the selection, no rule applies and the function
        ' returns 0.
        If mPanel_name_ID <> current_panel_name_id And mPanel_name_ID <> 0 Then

            ' And binds tighter than Or, so each test reads (new=A And old=B) Or (new=B And
            ' old=A). For example, old 21 with new 17 matches the first pair and exits returning
            ' 0.
            If current_panel_name_id = 17 And mPanel_name_ID = 21 Or current_panel_name_id = 21 And mPanel_name_ID = 17 Then
                'adt / apc
                Exit Function
            ElseIf current_panel_name_id = 32 And mPanel_name_ID = 60 Or current_panel_name_id = 60 And mPanel_name_ID = 32 Then
                'adt / ecco
                Exit Function
            ElseIf current_panel_name_id = 15 And mPanel_name_ID = 106 Or current_panel_name_id = 106 And mPanel_name_ID = 15 Then
                'adt / soh
                Exit Function
            ElseIf current_panel_name_id = 31 And mPanel_name_ID = 132 Or current_panel_name_id = 132 And mPanel_name_ID = 31 Then
                'adt / triplink / lan
                Exit Function
            ElseIf current_panel_name_id = 42 And mPanel_name_ID = 129 Or current_panel_name_id = 129 And mPanel_name_ID = 42 Then
                'adt / classify
                Exit Function
            ElseIf current_panel_name_id = 146 And mPanel_name_ID = 137 Or current_panel_name_id = 137 And mPanel_name_ID = 146 Then
                'rojone / evolution
                Exit Function
            ElseIf current_panel_name_id = 146 And mPanel_name_ID = 147 Or current_panel_name_id = 147 And mPanel_name_ID = 146 Then
                'rojone / focus
                Exit Function
            ElseIf current_panel_name_id = 137 And mPanel_name_ID = 147 Or current_panel_name_id = 147 And mPanel_name_ID = 137 Then
                'evolution / focus
                Exit Function
            ElseIf current_panel_name_id = 146 And mPanel_name_ID = 217 Or current_panel_name_id = 217 And mPanel_name_ID = 146 Then
                'rojone / gemini
                Exit Function
            ElseIf current_panel_name_id = 137 And mPanel_name_ID = 217 Or current_panel_name_id = 217 And mPanel_name_ID = 137 Then
                'evolution / gemini
                Exit Function
            ElseIf current_panel_name_id = 56 And mPanel_name_ID = 59 Or current_panel_name_id = 59 And mPanel_name_ID = 56 Then
                'flashPRO / vertex
                Exit Function
            ElseIf current_panel_name_id = 13 And mPanel_name_ID = 77 Then
                'adt / ultra 400
                ChangingADTToNonADT = True
                ' Unlike the pairs above, this case matches in one direction only: old 77 with new
                ' 13. It sets ChangingADTToNonADT and still returns 0. Old 13 with new 77 falls
                ' through to the abort branch.
                Exit Function
            Else
                'Default abort change.
                check_change_panel_type = True
                ' Any other pairing of two different nonzero ids aborts. For example, old 17 with
                ' new 32 returns True.
                Exit Function
            End If
        End If
        'Default don't abort change.

L0:
        Exit Function
L1:
        Select Case Err.Number
            Case 5 'Method, string not updated
        End Select
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "check_change_panel_type")
        ' On error the message is shown and the function returns the 0 assigned at the start,
        ' which allows the change.
        Resume L0
        Resume
    End Function

    ''' <summary>
    ''' Returns True only when the form's current panel type, mPanel_name_ID, is one of four types
    ''' and the revision moves from at or above that type's threshold to below it. The current
    ''' revision is read from mPanel_type_rev_id.
    ''' </summary>
    Private Function check_default_norvibex(ByRef new_panel_type_rev_id As Integer) As Short
        On Error GoTo L1
        check_default_norvibex = 0

        'this has nothing to do with listing the panel based on conditions.
        'This checks to see if a default commands need re-downloading

        Select Case mPanel_name_ID
            ' Example: current revision 331 and new revision 330 returns True, while new revision
            ' 332 returns 0. Upgrades, and types not listed, always return 0.
            Case 79
                If mPanel_type_rev_id >= 331 And new_panel_type_rev_id < 331 Then
                    check_default_norvibex = True
                End If
            Case 121
                If mPanel_type_rev_id >= 323 And new_panel_type_rev_id < 323 Then
                    check_default_norvibex = True
                End If
            Case 86
                If mPanel_type_rev_id >= 322 And new_panel_type_rev_id < 322 Then
                    check_default_norvibex = True
                End If
            Case 63
                If mPanel_type_rev_id >= 301 And new_panel_type_rev_id < 301 Then
                    check_default_norvibex = True
                End If
        End Select

L0:
        Exit Function
L1:
        Select Case Err.Number
            Case 5 'Method, string not updated
        End Select
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "check_default_norvibex")
        Resume L0
        Resume
    End Function

	''' <summary>
	''' The result is an Object holding True when another panel already has this phone number. True
	''' is also returned when the ODBC execute fails or an error occurs, because it is the initial
	''' value.
	''' </summary>
	Private Function Check_Duplicate_Phone_number(ByVal phone_number As String) As Object
		
        On Error GoTo L1
        Dim strSQL As String
		Dim rstDup As ADODB.Recordset
        Dim dbDups As DAO.Database
		Dim mcount As Integer
		Dim errnum As Integer
		Dim errdesc As String
        Dim proc_name As String
        Dim hstmt As Integer
        Dim retcode As Short
        Dim ret_code As Short
        Check_Duplicate_Phone_number = True
		If gODBC Then
			strSQL = "SELECT count(*) FROM panel"
			strSQL = strSQL & " WHERE panel_phone = '" & Replace(phone_number, "'", "''") & "'"
			' Excluding this panel's own panel_id lets a record keep its existing number when it
			' is saved again.
			strSQL = strSQL & " AND panel_id <> " & CStr(Me.mPanel_Id)
			retcode = mySQLAllocStmt(hdbc, hstmt)
			retcode = SQLExecDirect(hstmt, strSQL, SQL_NTS)
			If (retcode <> SQL_SUCCESS) Then
				errnum = odbc_showError(hstmt, "SELECT count(*) FROM panel")
			Else
				retcode = SQLFetch(hstmt)
				' The SQLFetch result is not tested. Only a retrieved count of exactly 0 turns the
				' result to False.
				retcode = ODBC_GetData(hstmt, 1, mcount, ret_code)
				retcode = mysqlFreeStmt(hstmt, 0)
				If mcount = 0 Then
                    Check_Duplicate_Phone_number = False
				End If
			End If
		Else
			' Without ODBC, the shared rstPanel is filtered instead. A match is accepted only when
			' every filtered row is this panel.
			rstPanel.Filter = "panel_phone='" & Replace(phone_number, "'", "''") & "'"
			If rstPanel.EOF Then
				Check_Duplicate_Phone_number = False
			Else
				Check_Duplicate_Phone_number = False
				Do While Not rstPanel.EOF
					If rstPanel.Fields("panel_id").Value <> mPanel_Id Then
						Check_Duplicate_Phone_number = True
						Exit Do
					End If
					rstPanel.MoveNext()
				Loop
			End If
			' Removing the filter leaves the shared rstPanel unfiltered for the rest of the form.
			rstPanel.Filter = ADODB.FilterGroupEnum.adFilterNone
		End If
L0:
		' The ODBC handle is released here on normal and error exits alike, whenever one was
		' allocated.
		If hstmt <> 0 Then retcode = mysqlFreeStmt(hstmt, 1)
		Exit Function
L1:
		Select Case Err.Number
			Case 5 'Method, string not updated
		End Select
        MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Check_Duplicate_Phone_number")
        Resume L0
        Resume
	End Function

	Private Sub cmbclass_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbclass.Enter
		On Error GoTo L1
        
		' While cmbclass has focus, btnmodifycancel stops acting as the form's cancel button, so
		' pressing Escape does not close the form. cmbclass_Leave sets it back.
		VB6.SetCancel(btnmodifycancel, False)

L0:		Exit Sub
L1:

        Select Case Err.Number
            Case 5 'Method, string not updated
        End Select
        
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "cmbclass_GotFocus")
		Resume L0
	End Sub

	Private Sub cmbclass_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbclass.Leave
		On Error GoTo L1
		
		VB6.SetCancel(btnmodifycancel, True)

L0:		Exit Sub
L1:
		
        Select Case Err.Number
            Case 5 'Method, string not updated
		End Select
        
		MsgBox(CStr(Err.Number) & vbCr & ErrorToString(), MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "cmbclass_LostFocus")
		Resume L0
	End Sub
End Class
