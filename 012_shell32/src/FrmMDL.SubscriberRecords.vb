' Keeps subscriber rows for the current group (intgroupid) in step with a panel type revision,
' clears pending unattended and download jobs, and rewrites queries for paging. AddToSubs looks up
' the group's subscriber with status 3 or 4 for the revision: it moves a status 4 row to 3, and
' calls AddDummyRecord when there is none. AddDummyRecord gets a panel id from UpdateDummyRec and
' inserts a subscriber row with a generated receiver group and account number. deleteexistingjobs
' removes job rows for one account, or for the accounts picked by the form's filter strings,
' deleting child tables before parents. Database errors are shown in a message box and then run
' the cleanup at ExitHere.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Friend Class FrmMDL
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Looks up only the first matching row, so this assumes the group has at most one status 3 or
    ''' 4 subscriber per panel type revision. The Panel_ID argument is not read.
    ''' </summary>
    Public Sub AddToSubs(ByRef PTR_ID As Integer, ByRef Panel_ID As Integer)
        On Error GoTo ErrorHandler
        Dim X As ADODB.Recordset, SQL As String
        Dim I As Integer
        Dim ss As New PanelServer.clsSubscriber
        If ss Is Nothing Then Exit Sub
        Dim sus As New DBPanelServerDNET.DBSubscriber
        If sus Is Nothing Then Exit Sub

        SQL = "select subscriber.panel_id as Panel_ID  from subscriber inner join panel on panel.panel_id = subscriber.panel_id where subscriber.group_id <> " & intgroupid & " and "

        SQL = SQL & " subscriber.subscriber_status = 3 and panel.Panel_Type_Rev_ID = " & PTR_ID

        If gODBC Then
        End If

        ' Replaces the query built just above. It finds the group's subscriber for this revision
        ' that is in status 3 or 4. Subscribers of other groups are not counted.
        SQL = "select subscriber.panel_id as Panel_ID,subscriber_status  from subscriber inner join panel on "
        SQL = SQL & "panel.panel_id = subscriber.panel_id where subscriber.subscriber_status in (3,4) and " _
        & "subscriber.group_id = " & intgroupid & " and panel.Panel_Type_Rev_ID = " & PTR_ID

        If gODBC Then
            If ss Is Nothing Then Exit Sub
            X = ss.GetMDLJobNames(SQL)
            If Not X.EOF Then
                ' A status 4 row is reactivated: its panel is first passed to UpdateDbE20001, and
                ' then the subscriber is set back to status 3. A status 3 row needs nothing more.
                If X.Fields("subscriber_status").Value = 4 Then
                    ss.UpdateDbE20001(X.Fields("Panel_ID").Value)
                    SQL = "update subscriber set subscriber_status = 3 where panel_id = " & X.Fields("Panel_ID").Value
                    I = sus.GeneralUpdateQry(SQL)
                ElseIf X.Fields("subscriber_status").Value <> 3 Then
                    AddDummyRecord(PTR_ID)
                End If
            Else 'add a dummy record
                ' When the group has no status 3 or 4 subscriber for this revision, a new one is
                ' created with its own panel.
                AddDummyRecord(PTR_ID)
            End If
        Else
            If ss Is Nothing Then Exit Sub
            X = ss.GetMDLJobNames(SQL)
            If Not X.EOF Then
                If X.Fields("subscriber_status").Value = 4 Then
                    ss.UpdateDbE20001(X.Fields("Panel_ID").Value)
                    SQL = "update subscriber set subscriber_status = 3 where panel_id = " & X.Fields("Panel_ID").Value
                    I = sus.GeneralUpdateQry(SQL)
                ElseIf X.Fields("subscriber_status").Value <> 3 Then
                    AddDummyRecord(PTR_ID)
                End If
            Else 'add a dummy record
                AddDummyRecord(PTR_ID)
            End If
            X.Close()
            X = Nothing
        End If 'end of ODBC
        If Not ss Is Nothing Then
            ss = Nothing
        End If
ExitHere:
        If Not X Is Nothing Then
            X.Close()
            X = Nothing
        End If
        If Not ss Is Nothing Then
            ss = Nothing
        End If

        Exit Sub
' Every error number takes the same path: the number and text are shown, then Resume ExitHere
' closes the recordset.
ErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Information, "AddToSubs")
                Resume ExitHere
        End Select
    End Sub

    Public Sub RemoveRecords(ByRef PTR_ID As Integer, ByRef Panel_ID As Integer)

        Dim X As ADODB.Recordset, SQL As String, I As Integer

        On Error GoTo ErrorHandler

        ' Selects the panels of this group's status 3 subscribers for the revision. That is the
        ' same filter that AddToSubs treats as already subscribed.
        SQL = "select subscriber.panel_id as Panel_ID  from subscriber inner join panel on "
        SQL = SQL & "panel.panel_id = subscriber.panel_id where subscriber.group_id = " & intgroupid & " and "
        SQL = SQL & " subscriber.subscriber_status = 3 and panel.Panel_Type_Rev_ID = " & PTR_ID
ExitHere:
        If I Then
        End If

        If Not X Is Nothing Then
            X = Nothing
        End If

        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Information, "RemoveRecords")
                Resume ExitHere
        End Select
    End Sub

    ''' <summary>
    ''' The value from UpdateDummyRec is used both as the panel passed to UpdateDbE20001 and as the
    ''' Panel_ID of the inserted subscriber. The new subscriber row links to that panel.
    ''' </summary>
    Public Sub AddDummyRecord(ByRef PTR_ID As Integer)
        Dim SQL As String
        Dim I As Integer, Count As Short

        On Error GoTo ErrorHandler

        Dim RS As New ADODB.Recordset()
        Dim ss As New PanelServer.clsSubscriber
        If ss Is Nothing Then Exit Sub
        Dim sus As New DBPanelServerDNET.DBSubscriber
        If sus Is Nothing Then Exit Sub

        Dim newAccID As Integer

        If gODBC Then
            newAccID = sus.UpdateDummyRec(PTR_ID, "E20001.mdb")
            ss.UpdateDbE20001(newAccID)
        Else
            newAccID = sus.UpdateDummyRec(PTR_ID, "E20001.mdb")
            ss.UpdateDbE20001(newAccID)
        End If
        Dim strCount As String
        ' Left-pads the group id to five digits, for example 42 becomes "00042". Ids of five or
        ' more digits are kept as they are.
        strCount = intgroupid
        If Len(strCount) = 1 Then
            strCount = "0000" & strCount
        ElseIf Len(strCount) = 2 Then
            strCount = "000" & strCount
        ElseIf Len(strCount) = 3 Then
            strCount = "00" & strCount
        ElseIf Len(strCount) = 4 Then
            strCount = "0" & strCount
        ElseIf Len(strCount) = 5 Then
            strCount = strCount
        End If

        ' The receiver group is "*" plus the padded group id, so group 42 gives "*00042".
        strCount = "*" & strCount

        ' The next account number in the receiver group is the number of rows already in that
        ' group plus one. For example, 3 existing rows give 4, and an empty group gives 1.
        SQL = "select count(*) as abc from subscriber where receiver_group = '" & strCount & "'"

        ' If gODBC is neither 0 nor 1, this block is skipped and Count keeps its default of 0.
        If gODBC = 0 Or gODBC = 1 Then
            Count = 1

            Count = sus.GetCountOfMDLJobsQry(SQL)
            If Count = 0 Then
                Count = 1
            Else
                Count = Count + 1
            End If
        End If

        ' Pads the account number to four digits, so 4 becomes "0004". Numbers of four or more
        ' digits are left unchanged.
        Dim strCount2 As String
        strCount2 = Count
        If Len(strCount2) = 1 Then
            strCount2 = "000" & strCount2
        ElseIf Len(strCount2) = 2 Then
            strCount2 = "00" & strCount2
        ElseIf Len(strCount2) = 3 Then
            strCount2 = "0" & strCount2
        End If
        'the below qry has been changed to add panel_id also
        SQL = "INSERT INTO SUBSCRIBER (receiver_group,account_number,Panel_ID,subscriber_status,group_id,msg_enable) "
        ' Inserts the subscriber as active (status 3) in the current group with msg_enable 0, tied
        ' to the panel created above.
        SQL = SQL & "values ('" & strCount & "','" & strCount2 & "'," & newAccID & ",3," & intgroupid & ",0)"

        If gODBC = 0 Or gODBC = 1 Then
            I = sus.GeneralUpdateQry(SQL)
        End If
        If Not ss Is Nothing Then
            ss = Nothing
        End If
        If Not sus Is Nothing Then
            sus = Nothing
        End If

ExitHere:
        If Not RS Is Nothing Then
            If RS.State = 1 Then
                RS.Close()
            End If
            RS = Nothing
        End If
        If Not ss Is Nothing Then
            ss = Nothing
        End If
        If Not sus Is Nothing Then
            sus = Nothing
        End If
        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Information, "AddDummyRecord")
                Resume ExitHere
        End Select

    End Sub

    ''' <summary>
    ''' A nonzero Account_ID limits every delete to that account. A zero Account_ID uses AccSQL, a
    ''' subquery built from the form's current filter strings.
    ''' </summary>
    Public Sub deleteexistingjobs(ByRef Account_ID As Integer)
        Dim X As Integer
        Dim SQL As String, I As Integer
        Dim AccSQL As String
        Dim Unattended_Group_ID As Integer
        Dim RS As ADODB.Recordset

        On Error GoTo ErrorHandler

        Dim ss As New PanelServer.clsSubscriber
        If ss Is Nothing Then Exit Sub
        Dim sus As New DBPanelServerDNET.DBSubscriber
        If sus Is Nothing Then Exit Sub

        ' AccSQL is only built when Account_ID is 0. Every later statement uses it only in that
        ' case.
        If (Account_ID = 0) Then        'Reason:Reset E20001 Batch if Account_ID is 0 when Account_ID is given there is no need to run
            If (RemoveFlag) Then
                If gODBC Then
                    AccSQL = "SELECT Subscriber.Account_id FROM Subscriber INNER JOIN panel ON "
                    ' In both branches, Mid(..., 7) drops the first six characters of the stored
                    ' filter so that the rest can follow "and" or "where". In the non-ODBC remove
                    ' branch, the whole string is appended instead.
                    AccSQL = AccSQL & " Subscriber.PANEL_id = PANEL.PANEL_id and " & Mid(sqlremoveupdate, 7)
                Else
                    AccSQL = "SELECT Subscriber.Account_id FROM Subscriber INNER JOIN panel ON "
                    AccSQL = AccSQL & _
                    " Subscriber.PANEL_id = PANEL.PANEL_id " & sqlremoveupdate
                End If
            Else
                AccSQL = "SELECT Subscriber.Account_id from "
                ' The GroupName join is added only when the all-accounts box is checked, the begin
                ' text is not blank, and sort option 11 is selected. In that case the filter can
                ' refer to GroupName columns.
                If (chkAllAcc.CheckState And Trim(txtbegin1.Text) <> "" And cmbsort2.SelectedIndex() = 11) Then
                    AccSQL = AccSQL & "GroupName INNER JOIN (panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID) ON GroupName.group_id = Subscriber.group_id "
                Else
                    AccSQL = AccSQL & "Subscriber INNER JOIN panel ON Subscriber.Panel_ID = panel.panel_ID "
                End If

                If gODBC Then
                    ' With ODBC, the filter is added to the join's ON clause. Otherwise, it
                    ' becomes a WHERE clause.
                    AccSQL = AccSQL & " and " & Mid(sqlAssignupdate, 7)
                Else
                    AccSQL = AccSQL & " where " & Mid(sqlAssignupdate, 7)
                End If
            End If
        End If

        ' Only batches with group_id above 0 and a state in 0, 1, 5, 7, 9 or 11 are affected.
        ' Their commands and errors are deleted first, while the batch rows that the subqueries
        ' read still exist.
        SQL = "DELETE FROM Unattended_Batch_Commands "
        SQL = SQL & " WHERE Unattended_Batch_ID IN "
        SQL = SQL & " (SELECT Unattended_Batch_ID FROM Unattended_Batches"

        If Account_ID Then
            SQL = SQL & " WHERE account_id = " & Account_ID & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11))"
        Else
            SQL = SQL & " WHERE account_id in ( " & AccSQL & " ) and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11))"
        End If

        If gODBC = 0 Or gODBC = 1 Then
            I = sus.GeneralUpdateQry(SQL)
        End If

        SQL = "DELETE FROM Unattended_Errors "
        SQL = SQL & " WHERE Batch_ID IN "
        SQL = SQL & " (SELECT Unattended_Batch_ID FROM Unattended_Batches"
        If Account_ID Then
            SQL = SQL & " WHERE account_id = " & Account_ID & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11))"
        Else
            SQL = SQL & " WHERE account_id in ( " & AccSQL & " ) and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11))"
        End If

        If gODBC = 0 Or gODBC = 1 Then
            I = sus.GeneralUpdateQry(SQL)
        End If

        ' Download steps are deleted before their Download_Commands, because the steps are found
        ' through the commands' ids.
        SQL = "DELETE FROM Download_Command_steps"
        SQL = SQL & " WHERE Download_Commands_ID IN "
        SQL = SQL & " (SELECT Download_Commands_ID FROM Download_Commands"
        SQL = SQL & " WHERE Download_Batch_ID IN ("
        If Account_ID Then
            SQL = SQL & " SELECT Unattended_Batch_ID FROM Unattended_Batches WHERE account_id = " & Account_ID
        Else
            SQL = SQL & " SELECT Unattended_Batch_ID FROM Unattended_Batches WHERE account_id in ( " & AccSQL & " )"
        End If
        SQL = SQL & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11)))"

        If gODBC = 0 Or gODBC = 1 Then
            I = sus.GeneralUpdateQry(SQL)
        End If

        SQL = "DELETE FROM Download_Commands"
        SQL = SQL & " WHERE Download_Batch_ID IN ("
        If Account_ID Then
            SQL = SQL & " SELECT Unattended_Batch_ID FROM Unattended_Batches WHERE account_id = " & Account_ID
        Else
            SQL = SQL & " SELECT Unattended_Batch_ID FROM Unattended_Batches WHERE account_id in ( " & AccSQL & " )"
        End If
        SQL = SQL & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11))"

        If gODBC = 0 Or gODBC = 1 Then
            I = sus.GeneralUpdateQry(SQL)
        End If

        ' The unattended group id is read before the batches are deleted, because afterwards this
        ' query would find nothing. Only the first row's group id is kept, and a NULL leaves it at
        ' 0.
        If Account_ID Then
            SQL = "select unattended_Group_ID from  unattended_batches where account_id = " & Account_ID
        Else
            SQL = "select unattended_Group_ID from  unattended_batches where account_id in ( " & AccSQL & " )"
        End If

        SQL = SQL & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11)"

        If gODBC = 0 Or gODBC = 1 Then
            RS = ss.GetMDLJobNames(SQL)
            If Not RS.EOF Then
                If Not IsDBNull(RS.Fields("unattended_Group_ID").Value) Then
                    Unattended_Group_ID = RS.Fields("unattended_Group_ID").Value
                End If
            End If

            RS.Close()
            RS = Nothing
        End If

        ' This runs after every dependent table has been cleared. It uses the same account and
        ' state filter, so the same batches are removed.
        If Account_ID Then
            SQL = "DELETE FROM Unattended_Batches WHERE account_id = " & Account_ID
        Else
            SQL = "DELETE FROM Unattended_Batches WHERE account_id in ( " & AccSQL & " )"
        End If

        SQL = SQL & " and Unattended_Batches.group_id >0 and state in (0,1,5,7,9,11)"

        If gODBC = 0 Or gODBC = 1 Then
            I = sus.GeneralUpdateQry(SQL)
        End If

        ' The unattended group is deleted only when no batches of any state still refer to it
        ' after the delete above.
        If Unattended_Group_ID > 0 Then
            SQL = "select count(*) as abc from unattended_batches where unattended_Group_ID =" & Unattended_Group_ID

            If gODBC = 0 Or gODBC = 1 Then
                X = ss.GetCountOfMDLJobs(SQL)
                If X = 0 Then
                    SQL = "Delete from unattended_groups where Unattended_GroupID = " & Unattended_Group_ID
                    I = sus.GeneralUpdateQry(SQL)
                End If
            End If
        End If

        If Not ss Is Nothing Then
            ss = Nothing
        End If
        If Not sus Is Nothing Then
            sus = Nothing
        End If

ExitHere:

        If I Then
        End If

        If Not RS Is Nothing Then
            RS.Close()
            RS = Nothing
        End If

        If Not ss Is Nothing Then
            ss = Nothing
        End If
        If Not sus Is Nothing Then
            sus = Nothing
        End If

        Exit Sub
ErrorHandler:
        Select Case Err.Number
            Case Else

                ' The message includes the account id and the last SQL text, which shows which
                ' statement failed.
                MsgBox(Account_ID & SQL & Err.Number & Chr(13) & ErrorToString, MsgBoxStyle.Information, "DeleteExistingJobs")
                Resume ExitHere
        End Select
    End Sub
    ''' <summary>
    ''' Rewrites strQuery in place into a paged query that numbers rows with ROW_NUMBER in the
    ''' query's own ORDER BY order. It returns rows strStartRow through strEndRow, both inclusive,
    ''' so 1 and 20 give up to 20 rows.
    ''' </summary>
    Public Sub ReturnRowNumQuery(ByRef strQuery As String, ByVal strStartRow As String, ByVal strEndRow As String)

        Dim strSQL As String
        Dim strSelectwithoutquery As String
        Dim strOrderQuery As String
        Dim iPos As Integer

        strSQL = " set statistics time on; " & _
        "WITH TempCache AS ( " & _
        "SELECT ROW_NUMBER() OVER ( "
        ' The search is case-sensitive. A query without "ORDER BY" gives -1, and Substring then
        ' throws. There is no handler here, so the error reaches the caller.
        iPos = strQuery.IndexOf("ORDER BY")
        ' Everything from ORDER BY to the end becomes the window's ordering. Any clause after
        ' ORDER BY goes with it.
        strOrderQuery = strQuery.Substring(iPos)
        strSQL = strSQL & strOrderQuery & " ) AS RowNum, "

        ' Removes only the first "SELECT", which is case-sensitive, so that the column list can
        ' follow "AS RowNum,".
        strSelectwithoutquery = VB.Replace(strQuery, "SELECT", "", 1, 1)
        strSelectwithoutquery = strSelectwithoutquery.Replace(strOrderQuery, "")
        ' For "SELECT a, b FROM t ORDER BY a" with rows 1 to 20, the result reads: set statistics
        ' time on; WITH TempCache AS ( SELECT ROW_NUMBER() OVER ( ORDER BY a ) AS RowNum, a, b
        ' FROM t ) SELECT * FROM TempCache WHERE RowNum BETWEEN 1 AND 20.
        strSQL = strSQL & strSelectwithoutquery & " ) SELECT * FROM TempCache WHERE RowNum BETWEEN " & strStartRow & " AND " & strEndRow

        ' The rewritten text is passed back to the caller through the ByRef parameter.
        strQuery = ""
        strQuery = strSQL

    End Sub

End Class
