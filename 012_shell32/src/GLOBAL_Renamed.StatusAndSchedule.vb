' Derives a status for one group's unattended jobs and for each of its panel type revisions from
' database rows, and finds a form control by its window handle. updategrpstat_Single picks the
' highest unattended group row for the module-level intgroupid that has active subscribers. It
' probes batch states 0 through 10 with count queries, keeps the results as yes/no flags in
' module-level variables, reduces them to one state code and writes that code back to the group
' row. displayschedule fills the shared mtpanel2 array with a subscriber count and a status label
' for each panel type revision, then passes it to CreateDataSet_TgSchedule. Both methods read
' intgroupid and gODBC, which must be set before the call, and they query only when gODBC is 0 or
' 1.
Imports PanelServer
Imports DBPanelServerDNET
Imports SystemUtilityDNET
Imports ADODB

Partial Friend Module GLOBAL_Renamed

    ''' <summary>
    ''' Works in three stages. It finds the target unattended group id (ugrps), turns one count
    ''' query per batch state into a 0/1 flag, and maps the flags to a single code in intupdateflag.
    ''' That code is then written to unattended_groups.state. When gODBC is neither 0 nor 1, no
    ''' query runs and nothing is written.
    ''' </summary>
    Public Sub updategrpstat_Single()
        Dim ugrps As Integer
        On Error GoTo updateGrpStat_Single_err
        ' The flags are not declared in this method, so they outlive the call. Resetting them
        ' first means a run that finds no group, or stops on an error, leaves zeros rather than
        ' the previous group's values.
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
        intspecialgroup = 0

        Dim fld As ADODB.Field
        Dim fld1 As ADODB.Field
        Dim retval As Integer
        Dim obj As DBSubscriber
        Dim obj1 As clsSubscriber
        Dim Count As Short
        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim in_clause As String = ""

        obj = New DBSubscriber()
        If obj Is Nothing Then Exit Sub
        obj1 = New clsSubscriber()
        If obj1 Is Nothing Then Exit Sub

        If gODBC = 0 Or gODBC = 1 Then

            ' Both variants yield the highest Unattended_GroupID among groups in states 0, 2, 5, 7
            ' or 9. With gODBC = 1 it comes from MAX. With gODBC = 0 the ids come back ascending
            ' and the loop below takes the last one. For example, ids 12, 15 and 20 give 20 either
            ' way.
            If gODBC = 1 Then
                in_clause = "select max (Unattended_GroupID) As Unattended_GroupID "
                in_clause += " FROM unattended_groups INNER JOIN Subscriber ON unattended_groups.Group_ID = Subscriber.group_id "
                in_clause = in_clause & " WHERE ((unattended_groups.group_id=" & intgroupid & ") AND (Subscriber.Subscriber_status=1))"
                in_clause += " AND unattended_groups.state IN (0,2,5,7,9)"
            Else
                in_clause = "SELECT unattended_groups.Unattended_GroupID"
                in_clause += " FROM unattended_groups INNER JOIN Subscriber ON unattended_groups.Group_ID = Subscriber.group_id "
                in_clause = in_clause & " WHERE ((unattended_groups.group_id=" & intgroupid & ") AND (Subscriber.Subscriber_status=1))"
                in_clause += " AND unattended_groups.state IN (0,2,5,7,9)"
                in_clause += " ORDER BY unattended_groups.Unattended_GroupID"
            End If

            ugrps = 0

            rs = obj1.GetMDLJobNames(in_clause)

            ' A MAX query returns one row even when nothing matches, with a NULL value, so the
            ' IsDBNull branch is what yields 0 in that case.
            If rs.RecordCount > 0 Then
                Do While Not rs.EOF
                    ' MoveLast jumps straight to the final row, and Exit Do stops after one pass.
                    ' The loop therefore reads exactly one row, the highest id under the ascending
                    ' sort.
                    rs.MoveLast()
                    fld = rs.Fields("Unattended_GroupID")
                    If Not IsDBNull(fld.Value) Then
                        ugrps = CInt(fld.Value)
                    Else
                        ugrps = 0
                    End If
                    Exit Do
                Loop
            Else
                ugrps = 0
            End If
            fld = Nothing
            rs.Close()
            rs = Nothing

            ' Falls back to groups in states 4, 3, 8 or 6 only when no group in the first state
            ' set exists. If both lookups find nothing, ugrps stays 0, every flag stays 0 and the
            ' count stage is skipped.
            If ugrps = 0 Then
                If gODBC = 1 Then
                    in_clause = "select max (Unattended_GroupID) As Unattended_GroupID "
                    in_clause += " FROM unattended_groups INNER JOIN Subscriber ON unattended_groups.Group_ID = Subscriber.group_id "
                    in_clause = in_clause & " WHERE ((unattended_groups.group_id=" & intgroupid & ") AND (Subscriber.Subscriber_status=1))"
                    in_clause += " AND unattended_groups.state IN (4,3,8,6)"
                End If
                If gODBC = 0 Then
                    in_clause = "SELECT unattended_groups.Unattended_GroupID"
                    in_clause += " FROM unattended_groups INNER JOIN Subscriber ON unattended_groups.Group_ID = Subscriber.group_id "
                    in_clause = in_clause & " WHERE ((unattended_groups.group_id=" & intgroupid & ") AND (Subscriber.Subscriber_status=1))"
                    in_clause += " AND unattended_groups.state IN (4,3,8,6)"
                    in_clause += " ORDER BY unattended_groups.Unattended_GroupID"
                End If

                ugrps = 0

                rs1 = obj1.GetMDLJobNames(in_clause)

                If rs1.RecordCount > 0 Then
                    Do While Not rs1.EOF
                        rs1.MoveLast()
                        fld1 = rs1.Fields("Unattended_GroupID")
                        If Not IsDBNull(fld1.Value) Then
                            ugrps = CInt(fld1.Value)
                        Else
                            ugrps = 0
                        End If
                        Exit Do
                    Loop
                Else
                    ugrps = 0
                End If
                fld1 = Nothing
                rs1.Close()
                rs1 = Nothing
            End If
        End If

        ' Runs eleven probes for batch states 0 to 10, each limited to batches of ugrps whose
        ' subscriber is active. Each probe sets one flag to 1 if any row matches: 0 pending, 1
        ' rescheduling, 2 processing, 3 finished, 4 failed, 5 priority, 6 finishedwithinfo, 7
        ' callback, 8 expired, 9 retry, 10 deleted.
        If ugrps <> 0 Then

            If gODBC = 0 Or gODBC = 1 Then
                ' The gODBC = 1 and gODBC = 0 branches build the same SQL apart from whitespace.
                ' The same holds for every probe below.
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 0 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 0 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                ' Only zero versus nonzero matters here. A count above 32767 cannot fit CShort and
                ' raises an overflow, which sends control to the error handler before the group
                ' row is updated.
                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intpending = 0
                Else
                    intpending = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 1 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 1 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intrescheduling = 0
                Else
                    intrescheduling = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 2 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 2 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intprocessing = 0
                Else
                    intprocessing = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 3 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 3 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intfinished = 0
                Else
                    intfinished = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 4 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 4 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intfailed = 0
                Else
                    intfailed = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 5 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 5 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intpriority = 0
                Else
                    intpriority = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 6 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 6 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intfinishedwithinfo = 0
                Else
                    intfinishedwithinfo = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 7 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 7 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intcallback = 0
                Else
                    intcallback = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 8 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 8 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intexpired = 0
                Else
                    intexpired = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 9 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 9 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intretry = 0
                Else
                    intretry = 1
                End If
            End If

            If gODBC = 0 Or gODBC = 1 Then
                If gODBC = 1 Then
                    in_clause = "select count (*) as abc "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 10 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If
                If gODBC = 0 Then
                    in_clause = "select count (*) as abc  "
                    in_clause += " FROM unattended_batches INNER JOIN Subscriber ON unattended_batches.Account_ID = Subscriber.Account_id"
                    in_clause = in_clause & " where (unattended_batches.state = 10 AND unattended_batches.unattended_group_id = " & ugrps & " "
                    in_clause += " AND (Subscriber.Subscriber_status=1))"
                End If

                Count = CShort(obj1.GetCountOfMDLJobs(in_clause))
                If Count = 0 Then
                    intDeleted = 0
                Else
                    intDeleted = 1
                End If
            End If

        End If
        ' The branches are tested in order and the first match wins; if none matches, the code
        ' stays 0. Because each flag is 0 or 1, tests such as (intDeleted = 0 Or intDeleted = 1)
        ' always pass and do not restrict a branch. For example, pending and deleted both set,
        ' with nothing else, matches no branch and gives 0.
        intupdateflag = 0
        ' Any active state (rescheduling, processing, retry, priority or callback) gives 2,
        ' whatever else is set.
        If intrescheduling = 1 Or intprocessing = 1 Or intretry = 1 Or intpriority = 1 Or intcallback = 1 Then
            intupdateflag = 2
        ElseIf intpending = 1 And (intrescheduling = 0 And intprocessing = 0 And intfinished = 0 _
            And intfailed = 0 And intpriority = 0 And intfinishedwithinfo = 0 And intDeleted = 0 _
            And intretry = 0 And intexpired = 0 And intcallback = 0) Then
            intupdateflag = 0
        ElseIf intpending = 1 And (intrescheduling = 0 And intprocessing = 0 And (intfinished = 1 Or intfailed = 1 Or intfinishedwithinfo = 1) _
            And intpriority = 0 And intDeleted = 0 _
            And intretry = 0 And intexpired = 0 And intcallback = 0) Then
            intupdateflag = 2
        ElseIf intpending = 0 And intrescheduling = 0 And intprocessing = 0 And intretry = 0 And intpriority = 0 _
            And intcallback = 0 And intfailed = 1 And intfinishedwithinfo = 1 And intfinished = 1 And (intDeleted = 0 Or intDeleted = 1) Then
            intupdateflag = 4
        ElseIf intpending = 0 And intrescheduling = 0 And intprocessing = 0 And intretry = 0 And intpriority = 0 _
            And intcallback = 0 And intfailed = 1 And (intDeleted = 0 Or intDeleted = 1) Then
            intupdateflag = 4
        ElseIf intexpired = 1 And (intpending = 0 And intrescheduling = 0 And intprocessing = 0 _
            And intpriority = 0 And (intDeleted = 0 Or intDeleted = 1) And intretry = 0 And intcallback = 0 And intfailed = 0 _
            And (intfinishedwithinfo = 1 Or intfinishedwithinfo = 0 _
            Or intfinished = 1 Or intfinished = 0)) Then
            intupdateflag = 8
        ElseIf intfinishedwithinfo = 1 And intrescheduling = 0 And intprocessing = 0 _
            And (intfinished = 1 Or intfinished = 0) And intpending = 0 And intfailed = 0 And intpriority = 0 And (intDeleted = 0 Or intDeleted = 1) _
            And intretry = 0 And intexpired = 0 And intcallback = 0 Then
            intupdateflag = 6
        ElseIf intfinished = 1 And (intrescheduling = 0 And intprocessing = 0 And intfinishedwithinfo = 0 _
            And intpending = 0 And intfailed = 0 And intpriority = 0 And (intDeleted = 0 Or intDeleted = 1) _
            And intretry = 0 And intexpired = 0 And intcallback = 0) Then
            intupdateflag = 3
        ElseIf intDeleted = 1 And intfinishedwithinfo = 0 And intrescheduling = 0 And intprocessing = 0 _
            And intfinished = 0 And intpending = 0 And intfailed = 0 _
            And intpriority = 0 And intretry = 0 And intexpired = 0 And intcallback = 0 Then
            intupdateflag = 10 ' deleted status
        End If
        ' When no group was found, ugrps is 0 and the statement targets unattended_groupid 0.
        in_clause = " update unattended_groups  set unattended_groups.state= " & intupdateflag
        in_clause = in_clause & " where unattended_groupid = " & ugrps & ""
        If gODBC = 0 Or gODBC = 1 Then
            retval = obj.GeneralUpdateQry(in_clause)

            ' Releases the two data objects on the success path. The error path releases them at
            ' updateGrpStat_Single_exit.
            If Not obj Is Nothing Then
                obj = Nothing
            End If

            If Not obj1 Is Nothing Then
                obj1 = Nothing
            End If
        End If
        Exit Sub

updateGrpStat_Single_exit:
        If Not obj Is Nothing Then
            obj = Nothing
        End If
        If Not obj1 Is Nothing Then
            obj1 = Nothing
        End If
        Exit Sub

' Every error is reported through DisplayErrorMsg and then leaves through the exit label. An error
' raised before the update means the group row keeps its old state while the flags hold partial
' results.
updateGrpStat_Single_err:
        Select Case Err.Number
            Case Else
                DisplayErrorMsg(Err.Number, Err.Description, "In Global updateGrpStat_Single_err")
                Resume updateGrpStat_Single_exit
        End Select
    End Sub

    ''' <summary>
    ''' Builds one mtpanel2 entry per distinct panel type revision among the group's active
    ''' subscribers. Each entry gets the revision id, the subscriber count for that revision (stored
    ''' in Account_ID) and a status label. Three recordsets are read for this: rs1 lists the
    ''' revisions, rs3 counts subscribers per revision and rs2 lists batch states per revision.
    ''' </summary>
    Public Sub displayschedule()
        On Error GoTo displayschedule_err

        Dim rs2 As ADODB.Recordset
        Dim obj As DBPanelServerDNET.clsDisconnectedRecordset
        Dim rs3 As ADODB.Recordset
        Dim rs1 As ADODB.Recordset = New ADODB.Recordset
        rs3 = New ADODB.Recordset
        rs2 = New ADODB.Recordset

        ' One row per revision. Its RecordCount becomes mtPanel_Count2, which sizes the array and
        ' is passed on with it.
        gsql1 = "SELECT distinct Panel.panel_type_rev_id FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID"
        gsql1 = gsql1 & " WHERE Subscriber.Subscriber_status=1 AND Subscriber.group_id=" & intgroupid & ""

        obj = New DBPanelServerDNET.clsDisconnectedRecordset()

        rs1 = obj.Execute(gsql1)

        If Not rs1 Is Nothing Then
            mtPanel_Count2 = CShort(rs1.RecordCount)
        End If

        Dim acuId As Integer
        Dim xx, f, m, g, h, e, b, a, p, c, d, q, ii As Short

        If mtPanel_Count2 > 0 Then

            ' ReDim Preserve with n gives indices 0 to n, one more than there are rows. With 3
            ' revisions the array has 4 slots; slots 0 to 2 are filled and slot 3 keeps its
            ' preserved or default contents.
            ReDim Preserve mtpanel2(mtPanel_Count2)

            rs1.MoveFirst()
            acuId = 0

            ' Groups the same active subscribers by revision, so rs3 yields one panelcount per
            ' revision. The loop reaches these counts by filtering rather than by reading in step
            ' with rs1.
            gsql1 = "select panel_type_rev_id,count(*) as panelcount FROM panel INNER JOIN Subscriber ON panel.Panel_ID = Subscriber.panel_ID "
            gsql1 = gsql1 & " WHERE Subscriber.Subscriber_status=1 AND Subscriber.group_id =" & intgroupid & " Group By Panel.panel_type_rev_id"
            rs3 = obj.Execute(gsql1)

            ' DISTINCT returns each state at most once per revision. Within one revision each
            ' counter below is therefore 0 or 1, and rs2's filtered RecordCount equals the number
            ' of different states. The filter uses Unattended_Batches.group_id, not an unattended
            ' group id.
            gsql1 = "SELECT  DISTINCT Panel_Type_Rev_ID,Unattended_Batches.state "
            gsql1 += "FROM panel INNER JOIN (Unattended_Batches INNER JOIN Subscriber ON  Unattended_Batches.Account_ID = Subscriber.Account_id) ON panel.Panel_ID = Subscriber.panel_ID "
            gsql1 = gsql1 & "WHERE Unattended_Batches.group_id =" & intgroupid & " and Subscriber.Subscriber_status=1"
            rs2 = obj.Execute(gsql1)

            Do While Not rs1.EOF
                mtpanel2(acuId).panel_type_rev_id = CInt(rs1.Fields("panel_type_rev_id").Value & "")
                If Not rs3 Is Nothing Then
                    ' Clearing the filter first means the new filter applies to the whole
                    ' recordset, so RecordCount reflects only rows of the current revision.
                    rs3.Filter = 0
                    rs3.Filter = "panel_type_rev_id=" & mtpanel2(acuId).panel_type_rev_id
                    If rs3.RecordCount > 0 Then
                        mtpanel2(acuId).Account_ID = CInt(rs3.Fields("panelcount").Value)
                    Else
                        mtpanel2(acuId).Account_ID = 0
                    End If
                Else
                    mtpanel2(acuId).Account_ID = 0
                End If
                If Not rs2 Is Nothing Then
                    rs2.Filter = 0
                    rs2.Filter = "Panel_Type_Rev_ID=" & mtpanel2(acuId).panel_type_rev_id
                    If rs2.RecordCount > 0 Then
                        ' Counters are reset for each revision. They map to states as follows: a
                        ' 0, d 1, c 2, h 3, g 4, b 5, e 6, xx 7, m 8, p 9, f 10 and ii 11. q
                        ' starts at -1 before the first row is read.
                        q = -1
                        a = 0
                        d = 0
                        c = 0
                        h = 0
                        g = 0
                        b = 0
                        e = 0
                        xx = 0
                        m = 0
                        p = 0
                        f = 0
                        ii = 0
                        ' Run through each Recordset
                        rs2.MoveFirst()
                        Do While Not rs2.EOF
                            ' State 11 is counted in ii, but ii takes no part in the label. A
                            ' state outside 0 to 11 is counted nowhere.
                            q = CShort(rs2.Fields("state").Value)
                            Select Case q
                                Case 0
                                    a = a + 1
                                Case 1
                                    d = d + 1
                                Case 2
                                    c = c + 1
                                Case 3
                                    h = h + 1
                                Case 4
                                    g = g + 1
                                Case 5
                                    b = b + 1
                                Case 6
                                    e = e + 1
                                Case 7
                                    xx = xx + 1
                                Case 8
                                    m = m + 1
                                Case 9
                                    p = p + 1
                                Case 10
                                    f = f + 1
                                Case 11
                                    ii = ii + 1
                            End Select
                            rs2.MoveNext()
                        Loop

                        ' Labels are chosen in order of precedence: ReScheduling (state 1), then
                        ' Processing (2 or 7), then Pending (0, 5 or 9). Finished is chosen only
                        ' when every distinct state is one of 3, 4, 6, 8 or 10. For example,
                        ' states {3, 4} give h + g = 2, which equals RecordCount 2, so Finished.
                        ' States {3, 11} give 1 against 2, so the label is empty.
                        If d > 0 Then
                            mtpanel2(acuId).status = "ReScheduling"
                        ElseIf c > 0 Or xx > 0 Then
                            mtpanel2(acuId).status = "Processing"
                        ElseIf a > 0 Or b > 0 Or p > 0 Then
                            mtpanel2(acuId).status = "Pending"
                        ElseIf rs2.RecordCount = h + g + e + m + f Then
                            mtpanel2(acuId).status = "Finished"
                        Else
                            mtpanel2(acuId).status = ""
                        End If
                    Else
                        mtpanel2(acuId).status = ""
                    End If
                Else
                    mtpanel2(acuId).status = ""
                End If
                rs1.MoveNext()
                acuId = acuId + 1
            Loop
        End If

        ' Runs even when no revisions were found, passing the array with a count of 0.
        CreateDataSet_TgSchedule(mtpanel2, mtPanel_Count2)

displayschedule_exit:
        ' Closes only recordsets that are still open and releases each one. It then restores the
        ' default cursor, on both the success path and the error path.
        If Not obj Is Nothing Then
            obj = Nothing
        End If

        If Not rs1 Is Nothing Then
            If rs1.State <> ADODB.ObjectStateEnum.adStateClosed Then rs1.Close()
            rs1 = Nothing
        End If

        If Not rs3 Is Nothing Then
            If rs3.State <> ADODB.ObjectStateEnum.adStateClosed Then rs3.Close()
            rs3 = Nothing
        End If

        If Not rs2 Is Nothing Then
            If rs2.State <> ADODB.ObjectStateEnum.adStateClosed Then rs2.Close()
            rs2 = Nothing
        End If

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Exit Sub

' Error 2004 and all other errors show the same message box. Resume then jumps to the exit label
' so the cleanup still runs.
displayschedule_err:
        Select Case Err.Number
            Case 2004
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "displayschedule")
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Information, "displayschedule")
        End Select
        Resume displayschedule_exit
        Resume
    End Sub

    ''' <summary>
    ''' Walks the form's top-level Controls collection, not nested children. It compares each
    ''' control's window handle, as a 32-bit integer, with ctlhwnd and returns the first match. With
    ''' no match the function's return value is never assigned, so the result is Nothing. Reading
    ''' Handle on a control whose window does not exist yet makes Windows Forms create it.
    ''' </summary>
    Public Function FindControl(ByRef F As System.Windows.Forms.Form, ByRef ctlhwnd As Integer) As System.Windows.Forms.Control
        On Error GoTo FindControl_err

        Dim ctlcount As Integer = 0
        Dim i As Short

        For i = ctlcount To F.Controls.Count - 1
            If F.Controls(i).Handle.ToInt32() = ctlhwnd Then
                FindControl = F.Controls(i)
                Exit For
            End If
        Next

FindControl_exit:
        Exit Function

FindControl_err:
        Select Case Err.Number
            ' Error 438 resumes at the next statement, so the scan goes on past that control. Any
            ' other error is shown and ends the search, returning whatever was found so far.
            Case 438
                Resume Next
        End Select
        DisplayErrorMsg(Err.Number, Err.Description, "FindControl")
        Resume FindControl_exit
        Resume
    End Function
End Module
