' The viewer's jobs through its own start (GLOBAL_Renamed.Main shows frmMDI holding the job screen FrmCustomer) and its
' handlers. The job screen ends the process when it closes (its FormClosed calls End), so each run detaches that handler
' before pressing Exit. The test's command line has no /u=, so the viewer signs on as user 0, added for the run.
Public Class ViewerTests
    Private Shared ReadOnly View As Assembly = Assembly.Load("View")
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function RunViewer(ByVal stepAction As Action(Of Form), Optional ByVal filePath As String = Nothing) As List(Of String)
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
                End Sub, False, filePath)
        Finally
            Sql("DELETE FROM users WHERE name = 'VIEWTEST'")
        End Try
    End Function

    Private Shared Sub Search(ByVal cust As Form, ByVal jobType As Integer)
        CType(cust.GetType().GetField("_cmbBatchStatus", Flags).GetValue(cust), ComboBox).SelectedIndex = jobType
        CType(cust.GetType().GetField("__cmdrefresh_0", Flags).GetValue(cust), Button).PerformClick()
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
            Assert.Contains("5678", text)
            Assert.Contains("Jones", text)
            Assert.Contains(messages, Function(m) m.Contains("Successfully Exported"))
        Finally
            Sql("DELETE FROM Unattended_Log WHERE Panel_ID = 2")
        End Try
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
