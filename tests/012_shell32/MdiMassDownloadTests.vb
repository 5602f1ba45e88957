' The mass-download job window (FrmMDL), reached as the operator reaches it: MassDownload Jobs toolbar button, the
' seeded job JOB1 (group 1) chosen in the job list, Mass Download.
Public Class MdiMassDownloadTests
    Private Shared Function ChildLog() As String
        Dim f = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        Return If(IO.File.Exists(f), IO.File.ReadAllText(f), "")
    End Function

    ' Schedule tab > Schedule: the panel type's scheduler program is started for the job's account.
    <Fact> Public Sub Schedule_StartsThePanelsScheduler()
        Sql("UPDATE Subscriber SET group_id = 1 WHERE Account_id = 1")
        Dim before = ChildLog().Length
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmMDL") = Sub(x)
                              x.MdlTab.SelectedIndex = 1
                              x.cmdschedule.PerformClick()
                          End Sub
        Try
            MdiTests.RunMdi(AddressOf OpenJob, steps)
        Finally
            Sql("UPDATE Subscriber SET group_id = NULL WHERE Account_id = 1")
        End Try
        Dim log = ChildLog().Substring(before)
        Assert.Matches("Schedule.exe\t/accountid=\d+ /Group_id=1 /Panel_Type_Rev_ID=10 ", log)
    End Sub

    ' Status tab: the job's state is worked out again from its batches; a batch in progress makes the job 2 (processing).
    <Fact> Public Sub StatusTab_SetsTheJobsStateFromItsBatches()
        Sql("UPDATE Unattended_Batches SET state = 2 WHERE Unattended_Batch_ID = 4")
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmMDL") = Sub(x) x.MdlTab.SelectedIndex = 2
        Try
            MdiTests.RunMdi(AddressOf OpenJob, steps)
            Assert.Equal(2, CInt(Sql("SELECT state FROM Unattended_Groups WHERE Unattended_GroupID = 1")))
        Finally
            Sql("UPDATE Unattended_Batches SET state = 0 WHERE Unattended_Batch_ID = 4; UPDATE Unattended_Groups SET state = 0 WHERE Unattended_GroupID = 1")
        End Try
    End Sub

    ' Status tab > Delete: the chosen job's pending batch and the job's schedule are deleted, and its row leaves the list.
    <Fact> Public Sub StatusDelete_DeletesTheJobsSchedule()
        Dim steps As New Dictionary(Of String, Action(Of Object))
        Dim rows = -1
        steps("FrmMDL") = Sub(x)
                              x.MdlTab.SelectedIndex = 2
                              x.cmdDelStatus.PerformClick()
                              rows = CType(x.tg_status, DataGridView).Rows.Count
                          End Sub
        steps("frmstatusdelete") = Sub(d) d.btnOK.PerformClick()
        Try
            MdiTests.RunMdi(AddressOf OpenJob, steps)
            Assert.Equal(0, rows)
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Unattended_Batches WHERE Unattended_Batch_ID = 4")))
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Unattended_Groups WHERE Unattended_GroupID = 1")))
        Finally
            Sql("DELETE FROM Unattended_Groups WHERE Unattended_GroupID = 1")
            Sql("INSERT INTO Unattended_Groups (Unattended_GroupID, Group_ID, state, PC_Initiated, Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, User_ID) VALUES (1, 1, 0, 0, NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, 1)")
            RestoreBatch4()
        End Try
    End Sub

    ' Status tab with 501 runs of the job (its own and 500 more, one account each), Next: the second page shows the 501st.
    <Fact> Public Sub StatusNextPage_ShowsTheRowsPastTheFirst500()
        Sql("INSERT INTO Unattended_Groups (Unattended_GroupID, Group_ID, state, PC_Initiated, Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, User_ID) SELECT seq, 1, 0, 0, NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, 1 FROM seq_1001_to_1500; " &
            "INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, state, group_id, unattended_Group_ID) SELECT seq, 1, 1, 0, 1, seq FROM seq_1001_to_1500")
        Dim rows = -1
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmMDL") = Sub(x)
                              x.MdlTab.SelectedIndex = 2
                              x.cmdNextMDll.PerformClick()
                              rows = CType(x.tg_status, DataGridView).Rows.Count
                          End Sub
        Try
            MdiTests.RunMdi(AddressOf OpenJob, steps)
        Finally
            Sql("DELETE FROM Unattended_Batches WHERE Unattended_Batch_ID BETWEEN 1001 AND 1500; DELETE FROM Unattended_Groups WHERE Unattended_GroupID BETWEEN 1001 AND 1500")
        End Try
        Assert.Equal(1, rows)
    End Sub

    ' Status tab > More Info, the job's second account chosen > Delete: that account's batch is deleted, not the first's.
    <Fact> Public Sub MoreInfoDelete_DeletesTheChosenAccountsBatch()
        Sql("INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, Communications_exe, PC_Initiated, Panel_Phone_Number, Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, state, mode, group_id, unattended_Group_ID) VALUES (41, 21, 1, 1, 0, '5553456', NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, 0, 0, 1, 1)")
        Dim chosen = ""
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmMDL") = Sub(x)
                              x.MdlTab.SelectedIndex = 2
                              x.btnmoreinfo.PerformClick()
                              ChooseRow(x.tg_moreinfo, "A01001-3456")
                              chosen = String.Join(",", Accounts(x.tg_moreinfo))
                              x.btnmoreinfo_del.PerformClick()
                          End Sub
        steps("frmstatusdelete") = Sub(d) d.btnOK.PerformClick()
        Try
            MdiTests.RunMdi(AddressOf OpenJob, steps)
            Assert.Equal("A01001-1234,A01001-3456", chosen)
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Unattended_Batches WHERE Unattended_Batch_ID = 41")))
            Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Unattended_Batches WHERE Unattended_Batch_ID = 4")))
        Finally
            Sql("DELETE FROM Unattended_Batches WHERE Unattended_Batch_ID = 41")
            RestoreBatch4()
        End Try
    End Sub

    ' Job's accounts sorted by Last Communication Date, Refresh: an account whose panel's last upload and last download
    ' are the same time in the date range is listed.
    <Fact> Public Sub LastCommunicationSort_ListsEqualUploadAndDownload()
        Sql("UPDATE panel SET last_download = last_upload WHERE panel_id = 21; UPDATE Subscriber SET group_id = 1 WHERE Account_id = 21")
        Dim shown As New List(Of String)
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmMDL") = Sub(x)
                              x.cmbsort1.SelectedIndex = 10
                              x.cmdSortRefresh1.PerformClick()
                              shown.AddRange(Accounts(x.tg_panel_0))
                          End Sub
        Try
            MdiTests.RunMdi(AddressOf OpenJob, steps)
        Finally
            Sql("UPDATE panel SET last_download = NOW() - INTERVAL 10 DAY WHERE panel_id = 21; UPDATE Subscriber SET group_id = NULL WHERE Account_id = 21")
        End Try
        Assert.Equal({"A01001-3456"}, shown)
    End Sub

    ' Status tab, To be Scheduled, Show All: the job's row counts its two accounts whose batches belong to no unattended
    ' group yet (unattended group NULL).
    <Fact> Public Sub StatusToBeScheduled_CountsTheJobsAccounts()
        Sql("INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, state, group_id) VALUES (41, 1, 1, 11, 1), (42, 2, 1, 11, 1)")
        Dim shown As String = Nothing
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmMDL") = Sub(x)
                              x.MdlTab.SelectedIndex = 2
                              x.cmbBatchStatus1.SelectedIndex = 4
                              MdiTests.Click(x, "_cmdsrch_3")
                              shown = CStr(CType(x.tg_status, DataGridView).Rows(0).Cells(0).Value).Trim()
                          End Sub
        Try
            MdiTests.RunMdi(AddressOf OpenJob, steps)
        Finally
            Sql("DELETE FROM Unattended_Batches WHERE Unattended_Batch_ID IN (41, 42)")
        End Try
        Assert.Equal("JOB1 ( 2 )", shown)
    End Sub

    ' A click in the job window's page box leaves what the clipboard holds.
    <Fact> Public Sub PageBoxClick_KeepsTheClipboard()
        Dim held As String = Nothing
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmMDL") = Sub(x)
                              Clipboard.SetText("1234")
                              GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(x.txtPageNumberMDll, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                              held = Clipboard.GetText()
                          End Sub
        MdiTests.RunMdi(AddressOf OpenJob, steps)
        Assert.Equal("1234", held)
    End Sub

    ' Job list > Detail: the new name is saved and the job list shows it.
    <Fact> Public Sub Edit_ShowsTheNewNameInTheJobList()
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("Frmgrpedit") = Sub(d)
                                  d.txtGroupName.Text = "JOB1E"
                                  d.btnOK.PerformClick()
                              End Sub
        Try
            MdiTests.RunMdi(Sub(m)
                                Dim c = SelectJob(m)
                                c.cmdEdit.PerformClick()
                                Dim jobs = CType(c.Controls.Find("tg_group", True)(0), DataGridView)
                                Assert.Equal("JOB1E", CStr(jobs.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("group_id").Value) = 1).Cells(1).Value).Trim())
                            End Sub, steps)
            Assert.Equal("JOB1E", CStr(Sql("SELECT Groupname FROM Groupname WHERE group_id = 1")))
        Finally
            Sql("UPDATE Groupname SET Groupname = 'JOB1' WHERE group_id = 1")
        End Try
    End Sub

    ' Assign tab: the last three accounts of the customer list, chosen at once (Shift+click), join the job (Assign >>); the
    ' last two of the job's list leave it (<< Remove). No message comes up and each time both grids show the new state.
    <Fact> Public Sub AssignAndRemove_SetTheAccountsJob()
        Dim three = {"A01001-3456", "A01001-5678", "A01001-9012"}
        Dim assigned As Object = Nothing
        Dim shown As New List(Of String)
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmMDL") = Sub(x)
                              Dim rows = Function(g As DataGridView) String.Join(",", Accounts(g))
                              ChooseRow(x.tg_panel_1, three)
                              MdiTests.Click(x, "_Cmdassign_0")
                              assigned = Sql("SELECT COUNT(*) FROM Subscriber WHERE Account_id IN (2, 3, 21) AND group_id = 1")
                              shown.Add(rows(x.tg_panel_0) & "|" & rows(x.tg_panel_1))
                              ChooseRow(x.tg_panel_0, three(1), three(2))
                              MdiTests.Click(x, "_Cmdassign_1")
                              shown.Add(rows(x.tg_panel_0) & "|" & rows(x.tg_panel_1))
                          End Sub
        Try
            Assert.Empty(MdiTests.RunMdi(AddressOf OpenJob, steps))
            Assert.Equal(3, CInt(assigned))
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Subscriber WHERE Account_id IN (2, 3) AND group_id IS NOT NULL")))
            Assert.Equal({"A01001-3456,A01001-5678,A01001-9012|A01001-1234,A01001-1600,A01001-1700,A01001-3000",
                          "A01001-3456|A01001-1234,A01001-1600,A01001-1700,A01001-3000,A01001-5678,A01001-9012"}, shown)
        Finally
            ' the job's panel-type accounts that the assignment added
            Sql("UPDATE Subscriber SET group_id = NULL WHERE Account_id IN (2, 3, 21); DELETE FROM panel_e2 WHERE panel_id IN (SELECT panel_id FROM subscriber WHERE receiver_group = '*00001'); DELETE FROM panel WHERE panel_id IN (SELECT panel_id FROM subscriber WHERE receiver_group = '*00001'); DELETE FROM subscriber WHERE receiver_group = '*00001'")
        End Try
    End Sub

    ' Jobs 1 and 10 each given their panel-type placeholder account (revision 10): each job's placeholder has a
    ' receiver group of its own.
    <Fact> Public Sub Placeholders_OfJobs1And10_TakeReceiverGroupsOfTheirOwn()
        Dim job = Assembly.Load("Download32").GetType("shell32.GLOBAL_Renamed", True).GetField("intgroupid")
        Dim f As Object = ShellFormsTests.NewForm("FrmMDL")
        Const Rows As String = " WHERE group_id IN (1, 10) AND subscriber_status = 3 AND receiver_group LIKE '*%'"
        Try
            For Each g As Short In {1, 10}
                job.SetValue(Nothing, g)
                f.AddDummyRecord(10)
            Next
            Assert.Equal(2, CInt(Sql("SELECT COUNT(DISTINCT receiver_group) FROM subscriber" & Rows)))
        Finally
            job.SetValue(Nothing, 0S)
            Sql("DELETE FROM panel_e2 WHERE panel_id IN (SELECT panel_id FROM subscriber" & Rows & "); DELETE FROM panel WHERE panel_id IN (SELECT panel_id FROM subscriber" & Rows & "); DELETE FROM subscriber" & Rows)
        End Try
    End Sub

    ' Assign tab, Panel One-Rev 1 with All Revisions, Search: the customer list holds the accounts of both revisions.
    <Fact> Public Sub AssignSearchAllRevisions_ListsEveryRevision()
        Sql("INSERT INTO panel (panel_id, panel_type_rev_id, e2_file) VALUES (32, 11, 'E20001.mdb'); INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, msg_enable) VALUES (32, 32, 'A01001', '1100', 1, 0)")
        Dim shown As New List(Of String)
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmMDL") = Sub(x)
                              x.combopanel1.panel_type_rev_id = 10
                              x.checkallrev.Checked = True
                              MdiTests.Click(x, "_cmdsearch_0")
                              shown.AddRange(Accounts(x.tg_panel_1))
                          End Sub
        Try
            MdiTests.RunMdi(AddressOf OpenJob, steps)
        Finally
            Sql("DELETE FROM subscriber WHERE account_id = 32; DELETE FROM panel WHERE panel_id = 32")
        End Try
        Assert.Equal({"A01001-1100", "A01001-1234", "A01001-3456"}, shown)
    End Sub

    ' Tools > Restore/Purge Mass Download Jobs > Purge, a deleted job checked: the job, its panel-type account with the
    ' panel and the panel's change history, and its batch with the batch's commands are deleted.
    <Fact> Public Sub Purge_DeletesTheJobAndItsData()
        Sql("INSERT INTO Groupname (group_id, Groupname, status) VALUES (31, 'JOB31', 0); INSERT INTO panel (panel_id, panel_type_rev_id, e2_file) VALUES (31, 10, 'E20001.mdb'); " &
            "INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, group_id, msg_enable) VALUES (31, 31, '*31000', '0001', 3, 31, 0); " &
            "INSERT INTO panel_changes_header (change_header_id, panel_id, user_id) VALUES (31, 31, 1); INSERT INTO panel_changes_detail (change_header_id, global_feature_id, feature_index) VALUES (31, 1, 1); " &
            "INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, group_id) VALUES (31, 31, 1, 31); INSERT INTO Unattended_Batch_Commands (Unattended_Batch_ID, sequence) VALUES (31, 1)")
        Const Remaining As String = "SELECT (SELECT COUNT(*) FROM Groupname WHERE group_id = 31) + (SELECT COUNT(*) FROM subscriber WHERE account_id = 31) + " &
            "(SELECT COUNT(*) FROM panel WHERE panel_id = 31) + (SELECT COUNT(*) FROM panel_changes_detail WHERE change_header_id = 31) + " &
            "(SELECT COUNT(*) FROM Unattended_Batches WHERE Unattended_Batch_ID = 31) + (SELECT COUNT(*) FROM Unattended_Batch_Commands WHERE Unattended_Batch_ID = 31)"
        Try
            Purge("JOB31")
            Assert.Equal(0, CInt(Sql(Remaining)))
        Finally
            Sql("DELETE FROM Groupname WHERE group_id = 31; DELETE FROM subscriber WHERE account_id = 31; DELETE FROM panel WHERE panel_id = 31; DELETE FROM panel_changes_header WHERE change_header_id = 31; " &
                "DELETE FROM panel_changes_detail WHERE change_header_id = 31; DELETE FROM Unattended_Batches WHERE Unattended_Batch_ID = 31; DELETE FROM Unattended_Batch_Commands WHERE Unattended_Batch_ID = 31")
        End Try
    End Sub

    ' Purge of a deleted job whose accounts are all active (none deleted with it): its batch's commands go with the batch.
    <Fact> Public Sub Purge_DeletesTheBatchCommandsOfAJobWithNoDeletedAccounts()
        Sql("INSERT INTO Groupname (group_id, Groupname, status) VALUES (33, 'JOB33', 0); INSERT INTO panel (panel_id, panel_type_rev_id, e2_file) VALUES (33, 10, 'E20001.mdb'); " &
            "INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, group_id, msg_enable) VALUES (33, 33, '*33000', '0001', 1, 33, 0); " &
            "INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, group_id) VALUES (33, 33, 1, 33); INSERT INTO Unattended_Batch_Commands (Unattended_Batch_ID, sequence) VALUES (33, 1)")
        Try
            Purge("JOB33")
            Assert.Equal(0, CInt(Sql("SELECT (SELECT COUNT(*) FROM Unattended_Batches WHERE Unattended_Batch_ID = 33) + (SELECT COUNT(*) FROM Unattended_Batch_Commands WHERE Unattended_Batch_ID = 33)")))
            Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE account_id = 33 AND group_id IS NULL")))
        Finally
            Sql("DELETE FROM Groupname WHERE group_id = 33; DELETE FROM subscriber WHERE account_id = 33; DELETE FROM panel WHERE panel_id = 33; DELETE FROM Unattended_Batches WHERE Unattended_Batch_ID = 33; " &
                "DELETE FROM Unattended_Batch_Commands WHERE Unattended_Batch_ID = 33")
        End Try
    End Sub

    ' The seed's pending batch 4 of JOB1 (account 1), put back as it was.
    Private Shared Sub RestoreBatch4()
        Sql("DELETE FROM Unattended_Batches WHERE Unattended_Batch_ID = 4")
        Sql("INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, Communications_exe, PC_Initiated, Panel_Phone_Number, Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, state, mode, group_id, unattended_Group_ID) VALUES (4, 1, 1, 1, 0, '5551234', NOW() - INTERVAL 1 HOUR, NOW() - INTERVAL 1 HOUR, NOW() + INTERVAL 5 DAY, 0, 0, 0, 1, 1)")
    End Sub

    ' Tools > Restore/Purge Mass Download Jobs: the deleted job checked, Purge, OK.
    Private Shared Sub Purge(ByVal job As String)
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("frmGDel") = Sub(d)
                               d.lstJobs.SelectedIndex = d.lstJobs.Items.IndexOf(job)
                               d.lstJobs.SetItemChecked(d.lstJobs.SelectedIndex, True)
                               d.cmdPurge.PerformClick()
                           End Sub
        steps("frmGDelog") = Sub(d) d.btnOK.PerformClick()
        MdiTests.RunMdi(Sub(m) MdiTests.Click(m, "mnuMass"), steps)
    End Sub

    ' The receiver-accounts that a mass-download grid shows, in its order.
    Private Shared Function Accounts(ByVal grid As DataGridView) As IEnumerable(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value).Trim())
    End Function

    ' The rows of a mass-download grid whose receiver-accounts are `accounts`, chosen as a click (Shift+click) chooses them.
    Private Shared Sub ChooseRow(ByVal grid As DataGridView, ByVal ParamArray accounts() As String)
        Dim rs = grid.Rows.Cast(Of DataGridViewRow).Where(Function(x) accounts.Contains(CStr(x.Cells(0).Value).Trim())).ToList()
        grid.ClearSelection()
        grid.CurrentCell = rs(0).Cells(0)
        For Each r In rs : r.Selected = True : Next
    End Sub

    ' MassDownload Jobs toolbar, job JOB1 chosen in the job list.
    Private Shared Function SelectJob(ByVal m As Object) As Object
        MdiTests.Click(m, "ToolBarScheduledJobs")
        Dim c As Object = MdiTests.DefaultForm("Frmcustomer")
        Dim jobs = CType(c.Controls.Find("tg_group", True)(0), DataGridView)
        For Each r As DataGridViewRow In jobs.Rows
            If CInt(r.Cells("group_id").Value) = 1 Then r.Selected = True : jobs.CurrentCell = r.Cells(0)
        Next
        Return c
    End Function

    ' MassDownload Jobs toolbar, job JOB1 chosen in the job list, Mass Download.
    Private Shared Sub OpenJob(ByVal m As Object)
        SelectJob(m).cmdmodify.PerformClick()
    End Sub
End Class
