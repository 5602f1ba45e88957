
' The Tools menu's controls as the shell hosts them: each on a form of its own, with the session set.
Public Class ShellToolsTests

    ' Builds the control inside the modal host (its constructor already reads the database and may show boxes).
    Friend Shared Function Hosted(ByVal make As Func(Of Control), ByVal stepAction As Action(Of Object), Optional ByVal filePath As String = Nothing) As List(Of String)
        ' The session is built once, before the host starts, and handed to the control below.
        Dim sess = AdminSession()
        ' Declared outside the lambdas so the step (Sub(f) stepAction(ctl)) receives the hosted
        ' control rather than the form passed in as f.
        Dim ctl As Control = Nothing
        Return ModalForm.Run("ToolHost",
            Sub()
                Using host As New Form With {.Name = "ToolHost", .Width = 900, .Height = 600}
                    ctl = make()
                    ' make returns a plain Control, so SetSession is called by name on whatever
                    ' control type was built. This happens before ShowDialog, so the session is in
                    ' place before the form is shown.
                    CallByName(ctl, "SetSession", CallType.Method, sess)
                    host.Controls.Add(ctl)
                    ' ShowDialog blocks until the host closes. The Using block then disposes the
                    ' form together with the control it holds.
                    host.ShowDialog()
                End Using
            End Sub, Sub(f) stepAction(ctl), filePath:=filePath)
    End Function

    ' A control of the hosted part, found by name (the designer fields are Friend).
    Friend Shared Function Part(ByVal ctl As Control, ByVal name As String) As Object
        ' Find with True searches nested containers as well. (0) takes the first match and throws
        ' when no control has that name.
        Return ctl.Controls.Find(name, True)(0)
    End Function

    Private Shared Function Count(ByVal table As String, ByVal where As String) As Integer
        ' The table and the condition are spliced into the SQL text as given.
        Return CInt(Sql("SELECT COUNT(*) FROM " & table & " WHERE " & where))
    End Function

    <Fact> Public Sub PurgeHistory_AllAccountsRemovesHistoryOlderThanSixMonths()
        ' Detail rows are removed before their headers, because they are found through the
        ' headers' change_header_id.
        Sql("DELETE FROM panel_changes_detail WHERE change_header_id IN (SELECT change_header_id FROM panel_changes_header WHERE panel_id = 9901)")
        Sql("DELETE FROM panel_changes_header WHERE panel_id = 9901")
        ' Two headers for panel 9901, one dated two years back and one dated now, so a purge has
        ' an old row to remove and a recent one to keep.
        Sql("INSERT INTO panel_changes_header (panel_id, user_id, date_time, date) VALUES (9901, 1, NOW() - INTERVAL 2 YEAR, NOW() - INTERVAL 2 YEAR), (9901, 1, NOW(), NOW())")
        ' The insert-select gives each of the two headers exactly one detail row.
        Sql("INSERT INTO panel_changes_detail (change_header_id, global_feature_id, old_value, new_value) SELECT change_header_id, 1, 'a', 'b' FROM panel_changes_header WHERE panel_id = 9901")
        Hosted(Function() New CompassShellTools.ctlPurgeHistory,
               Sub(c)
                   Part(c, "_optReceiverAccount_0").Checked = True
                   ' The option chosen here is the one the test name gives as older than six
                   ' months. The checks only rely on the two-year-old row going and the current
                   ' one staying.
                   Part(c, "_optDateRange_1").Checked = True
                   Part(c, "cmdPurgeHistory").PerformClick()
               End Sub)
        Assert.Equal(0, Count("panel_changes_header", "panel_id = 9901 AND date_time < NOW() - INTERVAL 1 YEAR"))
        Assert.Equal(1, Count("panel_changes_header", "panel_id = 9901"))
        ' The single detail left belongs to the kept header, so the old header's detail went with
        ' it.
        Assert.Equal(1, Count("panel_changes_detail", "change_header_id IN (SELECT change_header_id FROM panel_changes_header WHERE panel_id = 9901)"))
    End Sub

    <Fact> Public Sub PurgeHistory_AnUnknownAccountIsReported()
        Dim messages = Hosted(Function() New CompassShellTools.ctlPurgeHistory,
               Sub(c)
                   ' Option 1 switches from all accounts to one receiver and account typed below.
                   Part(c, "_optReceiverAccount_1").Checked = True
                   Part(c, "txtReceiver").Text = "ZZ9999"
                   Part(c, "txtAccount").Text = "0000"
                   Part(c, "cmdPurgeHistory").PerformClick()
               End Sub)
        Assert.Equal(1, messages.Count)
        ' The one message names the account as receiver-account, ZZ9999-0000.
        Assert.Contains("ZZ9999-0000", messages(0))
    End Sub

    <Fact> Public Sub PurgeEventLogs_AllAccountsRemovesLogsOlderThanSixMonths()
        Sql("DELETE FROM Log_Header WHERE panel_id = 9901")
        ' One log dated two years back and one dated now for the same panel.
        Sql("INSERT INTO Log_Header (panel_id, Last_Modified_Date) VALUES (9901, NOW() - INTERVAL 2 YEAR), (9901, NOW())")
        Hosted(Function() New CompassShellTools.ctlPurgeEventLogs,
               Sub(c)
                   Part(c, "_optReceiverAccount_0").Checked = True
                   Part(c, "_optDateRange_1").Checked = True
                   Part(c, "cmdPurgeEventLogs").PerformClick()
               End Sub)
        Assert.Equal(1, Count("Log_Header", "panel_id = 9901"))
        Assert.Equal(0, Count("Log_Header", "panel_id = 9901 AND Last_Modified_Date < NOW() - INTERVAL 1 YEAR"))
    End Sub

    ' The count is the active subscribers plus the sites not deleted (005 clsStation.CountSubscribers).
    <Fact> Public Sub SubscriberCount_ShowsTheActiveSubscribersAndSites()
        Dim text As String = Nothing
        Hosted(Function() New CompassShellTools.ctlSubscriberCount, Sub(c) text = Part(c, "lblSubscrberCount").Text)
        ' Counts the sites that are not deleted and not rollbacks, across the three joined site
        ' tables.
        Dim sites = CInt(Sql("SELECT COUNT(*) FROM Site_Details d JOIN Site_User_Fields u ON u.AM_Site_ID = d.AM_Site_ID JOIN ComPiranha_Site p ON p.AM_Site_ID = d.AM_Site_ID WHERE Record_Deleted = 0 AND NOT Is_Rollback = 1"))
        ' The spaces on both sides make the total match as a whole number rather than as part of a
        ' longer one.
        Assert.Contains(" " & (Count("subscriber", "subscriber_status = 1") + sites) & " ", text)
    End Sub

    <Fact> Public Sub RenameReceiverGroup_RenamesItOnEveryAccount()
        Sql("DELETE FROM subscriber WHERE receiver_group IN ('RGOLD', 'RGNEW')")
        ' Two accounts on the old group, so the rename must reach every account, not just the
        ' first.
        Sql("INSERT INTO subscriber (receiver_group, account_number, subscriber_status) VALUES ('RGOLD', '9001', 1), ('RGOLD', '9002', 1)")
        Hosted(Function() New CompassShellTools.ctlRenameReceiverGrp,
               Sub(c)
                   Part(c, "_txtReceiver_0").Text = "RGOLD"
                   Part(c, "_txtReceiver_1").Text = "RGNEW"
                   Part(c, "cmdRenameReceiver").PerformClick()
               End Sub)
        Assert.Equal(0, Count("subscriber", "receiver_group = 'RGOLD'"))
        Assert.Equal(2, Count("subscriber", "receiver_group = 'RGNEW'"))
        Sql("DELETE FROM subscriber WHERE receiver_group = 'RGNEW'")
    End Sub

    <Fact> Public Sub RenameReceiverGroup_AMissingGroupIsRefused()
        Dim messages = Hosted(Function() New CompassShellTools.ctlRenameReceiverGrp,
               Sub(c)
                   Part(c, "_txtReceiver_0").Text = "NOSUCH"
                   Part(c, "_txtReceiver_1").Text = "RGNEW"
                   Part(c, "cmdRenameReceiver").PerformClick()
               End Sub)
        ' Exactly one message, and it names the group that was not found.
        Assert.Equal(1, messages.Count)
        Assert.Contains("NOSUCH", messages(0))
    End Sub
End Class

' The older forms that ctlShellTools opens (frmPurgeHistory, frmReceiverGroups), shown non-modal as it shows them.
Public Class ShellToolsFormTests

    ''' <summary>
    ''' open calls the ctlShellTools method that shows the form non-modally. Because that call
    ''' returns at once, the loop pumps messages until no open form has that name, and only then
    ''' does the Run sub return.
    ''' </summary>
    Private Shared Function WithToolForm(ByVal formName As String, ByVal open As Action(Of CompassShellTools.ctlShellTools), ByVal stepAction As Action(Of Object)) As List(Of String)
        Return ModalForm.Run(formName,
            Sub()
                open(New CompassShellTools.ctlShellTools)
                Do While Application.OpenForms(formName) IsNot Nothing : Application.DoEvents() : Loop
            End Sub, stepAction)
    End Function

    <Fact> Public Sub PurgeHistoryForm_FindsTheAccountByReceiverAndNumber()
        Dim messages = WithToolForm("frmPurgeHistory", Sub(t) t.PurgeHistory(),
                                    Sub(f)
                                        ' f is an Object, so the form's fields are reached
                                        ' late-bound by name.
                                        f._optReceiverAccount_1.Checked = True
                                        f.txtReceiver.Text = "ZZ9999"
                                        f.txtAccount.Text = "0000"
                                        f.cmdPurgeHistory.PerformClick()
                                    End Sub)
        Assert.Equal(1, messages.Count)
        Assert.Contains("ZZ9999-0000", messages(0))
    End Sub

    <Fact> Public Sub ReceiverGroupsForm_AddsTheGroupTypedIntoTheBlankRow()
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGF002' OR CS_Phone = '5551032'")
        Dim before = CInt(Sql("SELECT COUNT(*) FROM Receiver_CS_Phones"))
        WithToolForm("frmReceiverGroups", Sub(t) t.ReceiverGroups(0),
                     Sub(f)
                         Dim g As DataGridView = ShellToolsTests.Part(f, "tg_Receiver")
                         ShellToolsTests.Part(f, "cmdAdd").PerformClick()
                         For Each cell In {"Receiver Group", "Primary Phone Number"}
                             ' On the older form the cells are addressed by column header name
                             ' instead of by index.
                             g.CurrentCell = g(cell, g.CurrentRow.Index)
                             g.BeginEdit(True)
                             g.EditingControl.Text = If(cell = "Receiver Group", "RGF002", "5551032")
                             g.EndEdit()
                         Next
                         ShellToolsTests.Part(f, "cmdAdd").PerformClick()
                     End Sub)
        Assert.Equal("5551032", CStr(Sql("SELECT CS_Phone FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGF002'")))
        ' Exactly one more row means the blank row was saved once and nothing else was written.
        Assert.Equal(before + 1, CInt(Sql("SELECT COUNT(*) FROM Receiver_CS_Phones")))
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGF002'")
    End Sub

    <Fact> Public Sub ReceiverGroupsForm_DeletesTheSelectedGroup()
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGF001' OR CS_Phone = '5551031'")
        Sql("INSERT INTO Receiver_CS_Phones (Receiver_Group, CS_Phone) VALUES ('RGF001', '5551031')")
        Dim messages = WithToolForm("frmReceiverGroups", Sub(t) t.ReceiverGroups(0),
                                    Sub(f)
                                        Dim g As DataGridView = ShellToolsTests.Part(f, "tg_Receiver")
                                        For Each r As DataGridViewRow In g.Rows
                                            ' Makes column 1 of the matching row current, which is
                                            ' the row that Delete acts on.
                                            If CStr(r.Cells("Receiver Group").Value) = "RGF001" Then g.CurrentCell = r.Cells(1)
                                        Next
                                        ShellToolsTests.Part(f, "cmdDelete").PerformClick()
                                    End Sub)
        ' The first message shown names the group being deleted.
        Assert.Contains("RGF001", messages(0))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGF001'")))
    End Sub

    <Fact> Public Sub ReceiverGroupsForm_ShowsTheOrderChosen()
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGF003' OR CS_Phone = '0000000'")
        ' Phone 0000000 sorts before the other phones, so ordering by primary phone should put
        ' RGF003 in row 0.
        Sql("INSERT INTO Receiver_CS_Phones (Receiver_Group, CS_Phone) VALUES ('RGF003', '0000000')")
        WithToolForm("frmReceiverGroups", Sub(t) t.ReceiverGroups(0),
                     Sub(f)
                         ShellToolsTests.Part(f, "cmbOrderBy").SelectedIndex = 1
                         Assert.Equal("RGF003", CStr(CType(ShellToolsTests.Part(f, "tg_Receiver"), DataGridView)("Receiver Group", 0).Value))
                     End Sub)
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGF003'")
    End Sub
End Class
