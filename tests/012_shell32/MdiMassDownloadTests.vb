' The mass-download job window (FrmMDL), reached as the operator reaches it: MassDownload Jobs toolbar button, the
' seeded job JOB1 (group 1) chosen in the job list, Modify.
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
            MdiTests.RunMdi(Sub(m)
                                       MdiTests.Click(m, "ToolBarScheduledJobs")
                                       Dim c As Object = MdiTests.DefaultForm("Frmcustomer")
                                       Dim jobs = CType(c.Controls.Find("tg_group", True)(0), DataGridView)
                                       For Each r As DataGridViewRow In jobs.Rows
                                           If CInt(r.Cells("group_id").Value) = 1 Then r.Selected = True : jobs.CurrentCell = r.Cells(0)
                                       Next
                                       c.cmdmodify.PerformClick()
                                   End Sub, steps)
        Finally
            Sql("UPDATE Subscriber SET group_id = NULL WHERE Account_id = 1")
        End Try
        Dim log = ChildLog().Substring(before)
        Assert.Matches("Schedule.exe\t/accountid=\d+ /Group_id=1 /Panel_Type_Rev_ID=10 ", log)
    End Sub
End Class
