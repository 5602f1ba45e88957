' Holds application-wide flags, tables and collections, and recomputes the state of each
' unattended group from the states of its batches. updategroupstatus first marks overdue batches
' as state 8. It then reads every group with its stored state, along with the distinct batch
' states that belong to subscribers with status 1. Each group's batch states become presence
' flags, and an ordered chain of conditions maps those flags to one group state, which is written
' only when it differs from the stored one. The flag variables and the SQL text are shared module
' fields rather than locals, so the routine resets the flags for each group, and it reports errors
' through DisplayErrorMsg instead of raising them.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports ADODB
Imports System.Windows.Forms
Imports Compass.CommonUI

Partial Module GLOBAL_Renamed

    Public blnMDILoad As Boolean = False
    Public totalCustomersCount As Integer = 0
    Public showProgressBar As Boolean = False
    Public blnMDIExit As Boolean = False
    Public panelsSupported As New DataTable
    Public g_SlPanelComm As Boolean = False
    ''' <summary>
    ''' A string-to-string map created empty when the module loads, so callers can add entries
    ''' without creating it first.
    ''' </summary>
    Public aRptCountCollection As New System.Collections.Generic.Dictionary(Of String, String)

    Public g_SwitchDb As Boolean = False
    Public g_IsBRARANIX As Boolean = False
    Public g_IsIntl As Boolean = False
    Public g_IsNorvibex As Boolean = False
    Public g_IsRENVENOR As Boolean = False
    Public g_IsCompass16Support As Boolean = False
    Public g_IsPAC As Boolean = False

    Public blnPriroza As Boolean = True
    ''' <summary>
    ''' The DataSet and the three DataTables below start empty and are shared by every caller of the
    ''' module.
    ''' </summary>
    Public mScheduling_datset As New System.Data.DataSet
    Public mDatatable_MoreInfo As New System.Data.DataTable
    Public mDatatable_Status As New System.Data.DataTable
    Public mDatatable_Schedule As New System.Data.DataTable
    'used to display common and NewUI component's error messages
    Public mobjCompassErrRes As CompassErrorsDNET.clsAppError = New CompassErrorsDNET.clsAppError

    ''' <summary>
    ''' Bounds in VB arrays are inclusive, so this holds 13 entries, indexes 0 through 12.
    ''' </summary>
    Public gProcess(12) As ChildApp.PROCESS_INFORMATION

    'Added for new synchronization
    'loading and saving service and even Versions

    ''Codes for window app synchronization
    'This functions updates the group status when suppose command has been
    'send to the particular action
    ''NoNgroup Itemsele This constant value is used by getactioncolleciton
    'function in formschedulebatch to select the particular action 
    Public SUB_FOCUSPA_READ_ONLY As Short = 1
    'To display the message of features that are to be replaced
    Public featureWthGFID As System.Collections.Hashtable = New System.Collections.Hashtable
    Public isRangeEnterd As Boolean = False
    Public blnSupport16BitApps As Boolean = False
    Public bNotSearch As Boolean = False
    Public reportType As Integer = 0

    Public Sub updategroupstatus()
        On Error GoTo errors
        Dim dbUpdategroupstatus As New DBPanelServerDNET.clsDisconnectedRecordset
        Dim rsgroupstate As New ADODB.Recordset
        Dim rspnafcountdetails As New ADODB.Recordset
        Dim intgroupstate As Short
        Dim intgroupid As Integer
        gsql1 = "UPDATE unattended_batches SET state = 8"
        gsql1 = gsql1 & " where Unattended_Batches.state IN (0,5,7,9,11)"
        ' The cutoff is the current UTC time turned into a SQL literal by UTILITY.ODBC_DateToSQL,
        ' so End_DateTime values are compared against UTC.
        gsql1 = gsql1 & " AND Unattended_Batches.End_DateTime < " & UTILITY.ODBC_DateToSQL(Date.UtcNow)
        ' This runs before the recount so that newly expired batches already show as state 8 when
        ' the group flags are built below.
        dbUpdategroupstatus.Execute(gsql1)
        ' Returns one row per distinct group and its stored group state, so each group that
        ' has batches is visited once.
        gsql1 = "select DISTINCT Unattended_GroupID,unattended_groups.state " & " FROM unattended_groups INNER JOIN unattended_batches ON unattended_groups.Group_ID = unattended_batches.group_id"
        rsgroupstate = dbUpdategroupstatus.Execute(gsql1)
        If Not rsgroupstate Is Nothing Then
            If rsgroupstate.RecordCount > 0 Then
                ' DISTINCT returns one row per state per group, so the flags below record which
                ' states are present, not how many batches are in each. Only batches of
                ' subscribers with Subscriber_status 1 are counted.
                gsql1 = "select Distinct unattended_group_id,unattended_batches.state" & " FROM unattended_batches " & " INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id " & " where unattended_batches.unattended_group_id IN (select DISTINCT Unattended_GroupID " & " FROM unattended_groups INNER JOIN unattended_batches ON unattended_groups.Group_ID = unattended_batches.group_id )" & " AND (Subscriber.Subscriber_status=1)"
                rspnafcountdetails = dbUpdategroupstatus.Execute(gsql1)
                If Not rspnafcountdetails Is Nothing Then
                    ' If no active-subscriber batch exists at all, the loop is skipped and no
                    ' group state is changed.
                    If rspnafcountdetails.RecordCount > 0 Then
                        rsgroupstate.MoveFirst()
                        While Not rsgroupstate.EOF
                            intgroupid = rsgroupstate.Fields("Unattended_GroupID").Value
                            ' Setting Filter to 0 (adFilterNone) clears the previous group's
                            ' filter before the next one is applied.
                            rspnafcountdetails.Filter = 0
                            rspnafcountdetails.Filter = "unattended_group_id=" & intgroupid
                            ' The flags are shared fields, so they must be cleared for each group;
                            ' otherwise states from the previous group would carry over.
                            intpending = 0
                            intrescheduling = 0
                            intprocessing = 0
                            intfinished = 0
                            intfailed = 0
                            intpriority = 0
                            intfinishedwithinfo = 0
                            intcallback = 0
                            intexpired = 0
                            intretry = 0
                            intDeleted = 0
                            ' When the filter leaves no rows, all flags stay 0, no branch below
                            ' matches, and the group is set to 0.
                            If rspnafcountdetails.RecordCount > 0 Then
                                rspnafcountdetails.MoveFirst()
                                While Not rspnafcountdetails.EOF
                                    intgroupstate = rspnafcountdetails.Fields("state").Value
                                    ' Only values 0 through 10 set a flag; any other value, such
                                    ' as the 11 included in the expiry update, is ignored.
                                    Select Case intgroupstate
                                        Case 0
                                            intpending = 1
                                        Case 1
                                            intrescheduling = 1
                                        Case 2
                                            intprocessing = 1
                                        Case 3
                                            intfinished = 1
                                        Case 4
                                            intfailed = 1
                                        Case 5
                                            intpriority = 1
                                        Case 6
                                            intfinishedwithinfo = 1
                                        Case 7
                                            intcallback = 1
                                        Case 8
                                            intexpired = 1
                                        Case 9
                                            intretry = 1
                                        Case 10
                                            intDeleted = 1

                                    End Select
                                    rspnafcountdetails.MoveNext()
                                End While
                            End If
                            ' The first matching branch wins. Flag combinations that match no
                            ' branch keep this 0, for example pending plus expired (batch states 0
                            ' and 8).
                            intupdateflag = 0
                            If intrescheduling = 0 And intprocessing = 0 And intretry = 1 And intpriority = 0 And intcallback = 0 Then
                                ' Retry without rescheduling, processing, priority or callback
                                ' gives 9. Because this test comes first, retry alone gives 9,
                                ' while retry together with processing falls to the next branch
                                ' and gives 2.
                                intupdateflag = 9
                            ElseIf intrescheduling = 1 Or intprocessing = 1 Or intretry = 1 Or intpriority = 1 Or intcallback = 1 Then
                                ' Any of rescheduling, processing, retry, priority or callback
                                ' marks the group as 2.
                                intupdateflag = 2
                            ElseIf intpending = 1 And (intrescheduling = 0 And intprocessing = 0 And intfinished = 0 And intfailed = 0 And intpriority = 0 And intfinishedwithinfo = 0 And intDeleted = 0 And intretry = 0 And intexpired = 0 And intcallback = 0) Then
                                ' Only pending batches keep the group at 0.
                                intupdateflag = 0
                            ElseIf intpending = 1 And (intrescheduling = 0 And intprocessing = 0 And (intfinished = 1 Or intfailed = 1 Or intfinishedwithinfo = 1) And intpriority = 0 And intDeleted = 0 And intretry = 0 And intexpired = 0 And intcallback = 0) Then
                                ' Pending mixed with finished, failed or finished-with-info gives
                                ' 2. For example, batch states 0 and 3 set pending and finished
                                ' and land here.
                                intupdateflag = 2
                            ElseIf intpending = 0 And intrescheduling = 0 And intprocessing = 0 And intretry = 0 And intpriority = 0 And intcallback = 0 And intfailed = 1 And intfinishedwithinfo = 1 And intfinished = 1 And (intDeleted = 0 Or intDeleted = 1) Then
                                ' No active or pending batches, with failed, finished and
                                ' finished-with-info all present, gives 4.
                                intupdateflag = 4
                            ElseIf intpending = 0 And intrescheduling = 0 And intprocessing = 0 And intretry = 0 And intpriority = 0 And intcallback = 0 And intfailed = 1 And (intDeleted = 0 Or intDeleted = 1) Then
                                ' With no active or pending batches, any failed batch gives 4,
                                ' whatever finished or deleted batches exist.
                                intupdateflag = 4
                            ElseIf intexpired = 1 And (intpending = 0 And intrescheduling = 0 And intprocessing = 0 And intpriority = 0 And (intDeleted = 0 Or intDeleted = 1) And intretry = 0 And intcallback = 0 And intfailed = 0 And (intfinishedwithinfo = 1 Or intfinishedwithinfo = 0 Or intfinished = 1 Or intfinished = 0)) Then
                                ' Expired with no failed and no active batches gives 8, whether or
                                ' not finished batches exist. For example, states 6 and 8 give 8,
                                ' not 6.
                                intupdateflag = 8
                            ElseIf intfinishedwithinfo = 1 And intrescheduling = 0 And intprocessing = 0 And (intfinished = 1 Or intfinished = 0) And intpending = 0 And intfailed = 0 And intpriority = 0 And (intDeleted = 0 Or intDeleted = 1) And intretry = 0 And intexpired = 0 And intcallback = 0 Then
                                ' Finished-with-info, optionally with finished or deleted batches,
                                ' and nothing failed, expired or active, gives 6.
                                intupdateflag = 6
                            ElseIf intfinished = 1 And (intrescheduling = 0 And intprocessing = 0 And intfinishedwithinfo = 0 And intpending = 0 And intfailed = 0 And intpriority = 0 And (intDeleted = 0 Or intDeleted = 1) And intretry = 0 And intexpired = 0 And intcallback = 0) Then
                                ' Only finished batches, optionally with deleted ones, give 3.
                                intupdateflag = 3
                            ElseIf intDeleted = 1 And intfinishedwithinfo = 0 And intrescheduling = 0 And intprocessing = 0 And intfinished = 0 And intpending = 0 And intfailed = 0 And intpriority = 0 And intretry = 0 And intexpired = 0 And intcallback = 0 Then
                                ' Only deleted batches give 10.
                                intupdateflag = 10
                            ElseIf intpending = 1 And intfailed = 1 And (intrescheduling = 0 Or intprocessing = 0 Or intfinished = 0 Or intpriority = 0 Or intfinishedwithinfo = 0 Or intDeleted = 0 Or intretry = 0 Or intexpired = 0 Or intcallback = 0) Then
                                ' Pending and failed batches that reached this point, such as
                                ' together with an expired or deleted batch, give 2.
                                intupdateflag = 2
                            End If
                            ' intgroupstate is reused here to hold the group's stored state for
                            ' the comparison.
                            intgroupstate = rsgroupstate.Fields("state").Value
                            ' Writing only on change avoids an UPDATE for groups whose state is
                            ' already correct.
                            If intgroupstate <> intupdateflag Then
                                gsql1 = " update unattended_groups " & " set unattended_groups.state= " & intupdateflag
                                gsql1 = gsql1 & " where unattended_groupid = " & intgroupid & ""
                                dbUpdategroupstatus.Execute(gsql1)
                            End If
                            rsgroupstate.MoveNext()
                        End While
                    End If
                End If
            End If
        End If
' Reached both after a normal finish and through Resume from the error handler, so cleanup runs on
' either path.
exitLine:
        If Not rspnafcountdetails Is Nothing Then
            rspnafcountdetails = Nothing
        End If
        If Not rsgroupstate Is Nothing Then
            rsgroupstate = Nothing
        End If
        If Not dbUpdategroupstatus Is Nothing Then
            dbUpdategroupstatus = Nothing
        End If

        Exit Sub
errors:
        ' Every error goes to Case Else. It is shown with this routine's label and execution
        ' resumes at exitLine, so the caller never sees the error. Statements already executed,
        ' such as the batch expiry update or earlier group updates, are not undone here.
        Select Case Err.Number

            Case Else
                Call DisplayErrorMsg(Err.Number, Err.Description, "Global updategroupstatus_exit")
                Resume exitLine
        End Select
    End Sub

End Module
