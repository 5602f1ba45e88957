' Jobs of the main window (frmMDI) run through its own menu and toolbar handlers: the window is shown modal as the
' login shows it (default instance, seeded operator ADMIN) and a step clicks the command.
Public Class MdiTests
    Friend Shared ReadOnly Shell As Assembly = Assembly.Load("Download32")

    ' The program's default instance of a form (My.Forms).
    Friend Shared Function DefaultForm(ByVal name As String) As Object
        Dim forms = Shell.GetType("shell32.My.MyProject", True).GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return forms.GetType().GetProperty(name).GetValue(forms)
    End Function

    ' Shows frmMDI, runs the step on it (forms it opens get the `steps`) and closes it without ending the process.
    Friend Shared Function RunMdi(ByVal stepAction As Action(Of Object), Optional ByVal steps As Dictionary(Of String, Action(Of Object)) = Nothing, Optional ByVal answerNo As Boolean = False, Optional ByVal filePath As String = Nothing) As List(Of String)
        Dim g = Shell.GetType("shell32.GLOBAL_Renamed", True)
        Dim sess = AdminSession()
        g.GetMethod("GetOdbcValue").Invoke(Nothing, Nothing)
        g.GetField("gobjSession").SetValue(Nothing, sess)
        g.GetField("gObjCurrentOperator").SetValue(Nothing, sess.Operator_Renamed)
        g.GetField("gLoggedIn").SetValue(Nothing, CShort(-1))
        Dim mdi As Form = CType(DefaultForm("frmMDI"), Form)
        Return ModalForm.Run("frmMDI", Sub() mdi.ShowDialog(), Sub(m)
                                                                  Try
                                                                      stepAction(m)
                                                                  Finally
                                                                      m.GetType().GetField("mExit", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(m, True)
                                                                  End Try
                                                              End Sub, answerNo, filePath, steps)
    End Function

    Friend Shared Function Click(ByVal o As Object, ByVal name As String) As Object
        Dim c = o.GetType().GetField("_" & name, BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim ctl As Object = If(c IsNot Nothing, c.GetValue(o), CallByName(o, name, CallType.Get))
        ctl.PerformClick()
        Return ctl
    End Function

    ' Tools > Restore/Purge Customer: the deleted account chosen in the list is active again.
    <Fact> Public Sub RestoreCustomer_MakesTheAccountActive()
        Sql("UPDATE Subscriber SET Subscriber_status = 0 WHERE Account_id = 2")
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("frmdelete") = Sub(d)
                                 For Each r As DataGridViewRow In d.tg_deleted.Rows
                                     If CInt(r.Cells("Account_ID").Value) = 2 Then d.tg_deleted.CurrentCell = r.Cells(0)
                                 Next
                                 d.cmdRestore.PerformClick()
                             End Sub
        Try
            RunMdi(Sub(m) Click(m, "mnuRestore"), steps)
            Assert.Equal(1, CInt(Sql("SELECT Subscriber_status FROM Subscriber WHERE Account_id = 2")))
        Finally
            Sql("UPDATE Subscriber SET Subscriber_status = 1 WHERE Account_id = 2")
        End Try
    End Sub

    ' Tools > Restore/Purge Customer > Purge: the deleted account chosen in the list, its panel, the panel's history and
    ' the rows of each of its log headers are gone.
    <Fact> Public Sub PurgeCustomer_RemovesTheAccountAndItsHistory()
        Sql("INSERT INTO panel (panel_type_rev_id, e2_file, panel_phone) VALUES (10, 'e20001.mdb', '5559901')")
        Dim panel = CInt(Sql("SELECT MAX(panel_id) FROM panel WHERE panel_phone = '5559901'"))
        Sql("INSERT INTO subscriber (panel_id, receiver_group, account_number, subscriber_status, last_name) VALUES (" & panel & ", 'P99001', '9901', 0, 'PURGED')")
        Dim id = CInt(Sql("SELECT account_id FROM subscriber WHERE panel_id = " & panel))
        Sql("INSERT INTO panel_changes_header (panel_id, user_id, date_time) VALUES (" & panel & ", 1, NOW())")
        Sql("INSERT INTO panel_changes_detail (change_header_id, global_feature_id, old_value, new_value) SELECT change_header_id, 1, 'a', 'b' FROM panel_changes_header WHERE panel_id = " & panel)
        Dim header = CInt(Sql("SELECT change_header_id FROM panel_changes_header WHERE panel_id = " & panel))
        ' two log headers, each with an event row
        Sql("INSERT INTO Log_Header (panel_id, Last_Modified_Date) VALUES (" & panel & ", NOW()), (" & panel & ", NOW())")
        Sql("INSERT INTO Log_Event_Detail (Log_Header_id, Date_Time, Data) SELECT Log_Header_id, NOW(), 'P99001' FROM Log_Header WHERE panel_id = " & panel)
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("frmdelete") = Sub(d)
                                 For Each r As DataGridViewRow In d.tg_deleted.Rows
                                     If CInt(r.Cells("Account_ID").Value) = id Then d.tg_deleted.CurrentCell = r.Cells(0)
                                 Next
                                 d.cmdPurge.PerformClick()
                             End Sub
        RunMdi(Sub(m) Click(m, "mnuRestore"), steps)
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE account_id = " & id)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM panel WHERE panel_id = " & panel)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM panel_changes_detail WHERE change_header_id = " & header)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Log_Event_Detail WHERE Data = 'P99001'")))
    End Sub

    ' Customer grid's context menu > View log: the event viewer is started for the selected account and waited for.
    <Fact> Public Sub ViewLog_StartsTheEventViewer()
        Dim log = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        Dim before = If(IO.File.Exists(log), IO.File.ReadAllText(log).Length, 0)
        Dim msgs = RunMdi(Sub(m)
                              Click(m, "toolbarCustomer")
                              Click(m, "mnuViewlog_0")
                          End Sub)
        Assert.Empty(msgs)
        Assert.Matches("EventViewer.exe\t/invoker=2 /accountid=\d+ /userid=1 /logtype=5", IO.File.ReadAllText(log).Substring(before))
    End Sub

    ' File > Set Time Zone > Mountain Time: the choice (the item's index + 1) is written to the ini file.
    <Fact> Public Sub SetTimeZone_WritesTheChoice()
        Dim ini As New SystemUtilityDNET.clsIniFile
        Dim before = ini.ini_get("General", "TimeZone", "1")
        ini.ini_write("General", "TimeZone", "1")
        Try
            RunMdi(Sub(m) Click(m, "_mnuTimeZoneOption_2"))
            Assert.Equal("3", ini.ini_get("General", "TimeZone", ""))
        Finally
            ini.ini_write("General", "TimeZone", before)
        End Try
    End Sub

    ' Tools > Reports > Panels Details (a menu the window keeps hidden), after Customers: panels counted per panel type into the file chosen.
    <Fact> Public Sub PanelDetails_WritesThePanelCounts()
        Dim dir = NewFolder("paneldetails")
        Dim file = IO.Path.Combine(dir, "usage.xls")
        Dim msgs = RunMdi(Sub(m)
                              Click(m, "toolbarCustomer")
                              Click(m, "mnuPanelDetails")
                          End Sub, filePath:=file)
        Assert.Empty(msgs)
        Assert.Contains(String.Join(vbTab, "Panel One-Rev 1", 10, 1, Sql("SELECT COUNT(*) FROM panel WHERE panel_type_rev_id = 10"), ""), IO.File.ReadAllText(file))
    End Sub

    ' Help > About, closed, then Help > Contents: the help the About box shares with the window still answers.
    <Fact> Public Sub HelpContents_AnswersAfterTheAboutBox()
        Dim steps As New Dictionary(Of String, Action(Of Object)) From {{"frmAbout", Sub(a) a.Close()}}
        Dim msgs = RunMdi(Sub(m)
                              Click(m, "mnuHelpAbout")
                              Click(m, "mnuContents")
                          End Sub, steps)
        Assert.Empty(msgs)
    End Sub
End Class
