' The viewer's jobs through its own start (GLOBAL_Renamed.Main shows frmMDI holding the job screen FrmCustomer) and its
' handlers. The job screen ends the process when it closes (its FormClosed calls End), so each run detaches that handler
' before pressing Exit. The test's command line has no /u=, so the viewer signs on as user 0, added for the run.
Public Class ViewerTests
    Private Shared ReadOnly View As Assembly = Assembly.Load("View")
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function RunViewer(ByVal stepAction As Action(Of Form), Optional ByVal filePath As String = Nothing, Optional ByVal steps As Dictionary(Of String, Action(Of Object)) = Nothing) As List(Of String)
        Sql("DELETE FROM users WHERE name = 'VIEWTEST'")
        Sql("INSERT INTO users (name, password, User_type_id) VALUES ('VIEWTEST', 'PW', 1)")
        Sql("UPDATE users SET user_id = 0 WHERE name = 'VIEWTEST'")
        Try
            Dim main = View.GetType("VIEW.GLOBAL_Renamed", True).GetMethod("Main")
            Return ModalForm.Run("FrmCustomer", Sub() main.Invoke(Nothing, Nothing),
                Sub(f)
                    Dim cust = CType(f, Form)
                    Try
                        stepAction(cust)
                    Finally
                        Dim closed = cust.GetType().GetMethod("Frmcustomer1_FormClosed", Flags)
                        cust.GetType().GetEvent("FormClosed").RemoveEventHandler(cust, [Delegate].CreateDelegate(GetType(FormClosedEventHandler), cust, closed))
                        Dim mdi = cust.MdiParent
                        CType(cust.GetType().GetField("_cmdExit", Flags).GetValue(cust), Button).PerformClick()
                        If Not mdi.IsDisposed Then mdi.Close()
                    End Try
                End Sub, False, filePath, steps)
        Finally
            Sql("DELETE FROM users WHERE name = 'VIEWTEST'")
        End Try
    End Function

    Private Shared Sub Search(ByVal cust As Form, ByVal jobType As Integer)
        CType(Ctl(cust, "cmbBatchStatus"), ComboBox).SelectedIndex = jobType
        CType(Ctl(cust, "_cmdrefresh_0"), Button).PerformClick()
    End Sub

    Private Shared Function Ctl(ByVal cust As Form, ByVal name As String) As Control
        Return CType(cust.GetType().GetField("_" & name, Flags).GetValue(cust), Control)
    End Function

    ' The receiver and account number of each row of the job grid.
    Private Shared Function Rows(ByVal cust As Form) As List(Of String)
        Return CType(Ctl(cust, "tg_customer"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Rcvr - Acct #").Value)).ToList()
    End Function

    ' The help file that the providers answering F1 on the control name (each provider hooks HelpRequested).
    Private Shared Function HelpNamespaces(ByVal ctl As Control) As List(Of String)
        Dim key = GetType(Control).GetField("HelpRequestedEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim events = CType(GetType(System.ComponentModel.Component).GetProperty("Events", Flags).GetValue(ctl), System.ComponentModel.EventHandlerList)
        Return events(key).GetInvocationList().Select(Function(d) d.Target).OfType(Of HelpProvider).Select(Function(p) p.HelpNamespace).ToList()
    End Function

    ' The scheduled jobs of a panel type with All revs: the seeded jobs of both revisions of Panel-Three, and no other.
    <Fact>
    Public Sub SearchByPanelTypeWithAllRevisionsListsTheJobsOfEachRevision()
        Dim found As List(Of String) = Nothing
        RunViewer(Sub(cust)
                      CType(Ctl(cust, "ctlSingleList1"), PanelsListBox.ctlSingleList).panel_type_rev_id = 161
                      CType(Ctl(cust, "chkAllRevisions"), CheckBox).Checked = True
                      Search(cust, 1)
                      found = Rows(cust)
                  End Sub)
        Assert.Equal({"A01001-1600", "A01001-1700"}, found.OrderBy(Function(r) r))
    End Sub

    ' A last-name search typed in lower case, "fromm" for Fromm, lists that customer's jobs only.
    <Fact>
    Public Sub SearchByLastNameBeginningWithFromListsItsJob()
        Dim found As List(Of String) = Nothing
        Sql("UPDATE subscriber SET last_name = 'Fromm' WHERE account_id = 2")
        Try
            RunViewer(Sub(cust)
                          CType(Ctl(cust, "cmbBatchStatus"), ComboBox).SelectedIndex = 1
                          CType(Ctl(cust, "cmbsort"), ComboBox).SelectedIndex = 1
                          Ctl(cust, "txtbegin").Text = "fromm"
                          CType(Ctl(cust, "_cmdrefresh_0"), Button).PerformClick()
                          found = Rows(cust)
                      End Sub)
        Finally
            Sql("UPDATE subscriber SET last_name = 'Jones' WHERE account_id = 2")
        End Try
        Assert.Equal({"A01001-5678"}, found.Distinct())
    End Sub

    ' Delete > Delete Current Unattended Job marks the selected job deleted (state 10) by the signed-on user.
    <Fact>
    Public Sub DeleteMarksTheSelectedJobDeleted()
        Sql("INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, Communications_exe, PC_Initiated, Panel_Phone_Number, Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, state, mode) VALUES (917, 2, 1, 1, 0, '5555678', NOW(), NOW(), NOW() + INTERVAL 1 DAY, 0, 0, 0)")
        Try
            Dim messages = RunViewer(Sub(cust)
                                         Search(cust, 1)
                                         Dim grid = CType(Ctl(cust, "tg_customer"), DataGridView)
                                         grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Unattended_Batch_ID").Value) = 917).Cells("Rcvr - Acct #")
                                         ' SECURITY's option cache starts at user 0, the test's user, so its options are never read
                                         ' and Delete stays off: the button is enabled as the delete option enables it.
                                         Ctl(cust, "btndelete").Enabled = True
                                         CType(Ctl(cust, "btndelete"), Button).PerformClick()
                                     End Sub, steps:=New Dictionary(Of String, Action(Of Object)) From {{"frmdelog", Sub(d) d.btnOk.PerformClick()}})
            Assert.Contains(messages, Function(m) m.Contains("delete the unattended log for the selected unattended job"))
            Assert.Equal(10, CInt(Sql("SELECT state FROM Unattended_Batches WHERE Unattended_Batch_ID = 917")))
            Assert.Equal(0, CInt(Sql("SELECT user_id FROM Unattended_Batches WHERE Unattended_Batch_ID = 917")))
        Finally
            Sql("DELETE FROM Unattended_Batches WHERE Unattended_Batch_ID = 917")
        End Try
    End Sub

    ' Searching the scheduled jobs first marks pending jobs whose end time has passed as expired (state 8).
    <Fact>
    Public Sub SearchExpiresOverdueJobs()
        Try
            RunViewer(Sub(cust)
                          Sql("INSERT INTO Unattended_Batches (Unattended_Batch_ID, Account_ID, User_ID, Communications_exe, PC_Initiated, Panel_Phone_Number, Submit_DateTime, Start_DateTime, End_DateTime, Retry_Count, state, mode) VALUES (916, 2, 1, 1, 0, '5555678', UTC_TIMESTAMP() - INTERVAL 2 DAY, UTC_TIMESTAMP() - INTERVAL 2 DAY, UTC_TIMESTAMP() - INTERVAL 1 HOUR, 0, 0, 0)")
                          Search(cust, 1)
                      End Sub)
            Assert.Equal(8, CInt(Sql("SELECT state FROM Unattended_Batches WHERE Unattended_Batch_ID = 916")))
        Finally
            Sql("DELETE FROM Unattended_Batches WHERE Unattended_Batch_ID = 916")
        End Try
    End Sub

    ' The jobs report re-runs the last search (here the unsolicited log) and writes its rows to the chosen file.
    <Fact>
    Public Sub ReportWritesUnsolicitedLogRows()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "view-report")
        IO.Directory.CreateDirectory(dir)
        Dim file = IO.Path.Combine(dir, "JobsReport.xls")
        IO.File.Delete(file)
        Sql("INSERT INTO Unattended_Log (Panel_ID, Date_Time, New_Panel) VALUES (2, NOW(), 1)")
        Try
            Dim messages = RunViewer(Sub(cust)
                                         Search(cust, 0)
                                         ' The button shows only for a release the seeded fixed database lacks, so its handler is called.
                                         cust.GetType().GetMethod("BtnGenRpt_Click", Flags).Invoke(cust, {Nothing, EventArgs.Empty})
                                     End Sub, file)
            Dim text = IO.File.ReadAllText(file)
            Assert.Contains("Unattended Job Details", text)
            Assert.Contains("Database Name: " & vbTab & "dbo", text)
            Assert.Contains("5678", text)
            Assert.Contains("Jones", text)
            Assert.Contains(messages, Function(m) m.Contains("Successfully Exported"))
        Finally
            Sql("DELETE FROM Unattended_Log WHERE Panel_ID = 2")
        End Try
    End Sub

    ' A logged call whose New_Panel is null gets a blank Account Created column, not the Yes or No of the row before.
    <Fact>
    Public Sub ReportLeavesAccountCreatedBlankForNullNewPanel()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "view-report", "NullNewPanel.xls")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
        IO.File.Delete(file)
        Sql("INSERT INTO Unattended_Log (Panel_ID, Date_Time, New_Panel) VALUES (2, NOW(), NULL)")
        Try
            RunViewer(Sub(cust)
                          Search(cust, 0)
                          cust.GetType().GetMethod("BtnGenRpt_Click", Flags).Invoke(cust, {Nothing, EventArgs.Empty})
                      End Sub, file)
            Assert.Contains(vbTab & vbTab & "Jones" & vbTab, IO.File.ReadAllText(file))
        Finally
            Sql("DELETE FROM Unattended_Log WHERE Panel_ID = 2")
        End Try
    End Sub

    ' Information opens the batch commands window: F1 on its Print Log button goes to the help file of [helpfileinfo]
    ' helpfilepath, for the keywords GenerateHelpIds gave as well.
    <Fact>
    Public Sub InformationWindowPointsItsHelpKeywordsAtTheHelpFile()
        Dim found As List(Of String) = Nothing
        RunViewer(Sub(cust)
                      Search(cust, 1)
                      Dim grid = CType(Ctl(cust, "tg_customer"), DataGridView)
                      grid.CurrentCell = grid.Rows(0).Cells("Rcvr - Acct #")
                      ' The test's user 0 has no options read (see above), so Information stays off: its handler is called.
                      cust.GetType().GetMethod("CmdCopy_Click", Flags).Invoke(cust, {Nothing, EventArgs.Empty})
                  End Sub, steps:=New Dictionary(Of String, Action(Of Object)) From {{"frmUBCommands", Sub(d) found = HelpNamespaces(d.cmdPrintLog)}})
        Dim chm = New SystemUtilityDNET.clsIniFile().ini_get("helpfileinfo", "helpfilepath", "") & "\Compass20Help.chm"
        Assert.NotEmpty(found)
        Assert.All(found, Sub(n) Assert.Equal(chm, n))
    End Sub

    ' With Option > Save & Use Layout on, closing the job screen stores the option and the receiver searched for.
    <Fact>
    Public Sub SaveAndUseLayoutStoresSearchOnClose()
        Try
            RunViewer(Sub(cust)
                          Dim mdi = cust.MdiParent
                          CType(mdi.GetType().GetProperty("mnuoptionsave").GetValue(mdi), ToolStripMenuItem).PerformClick()
                          CType(cust.GetType().GetField("_txtrcvr", Flags).GetValue(cust), TextBox).Text = "A01001"
                      End Sub)
            Assert.Equal("True", CStr(Sql("SELECT value FROM user_preferences WHERE user_id = 0 AND preference_id = 5")))
            Assert.Equal("A01001", CStr(Sql("SELECT value FROM user_preferences WHERE user_id = 0 AND preference_id = 4")))
        Finally
            Sql("DELETE FROM user_preferences WHERE user_id = 0")
        End Try
    End Sub
End Class
