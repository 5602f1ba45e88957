' Templates (frmMDI toolbar > frmTemplates, frmMDI.ToolbarProcedures.vb TemplateProcedure): each job runs through the form's own button
' on the template's row; the rows a test adds are dropped again.
Public Class TemplatesFormTests

    ' Opens Templates from the main window's toolbar, makes the template's row current and runs the step on the form.
    Private Shared Function OnTemplate(ByVal id As Integer, ByVal stepAction As Action(Of Object), Optional ByVal steps As Dictionary(Of String, Action(Of Object)) = Nothing, Optional ByVal filePath As String = Nothing) As List(Of String)
        ' As Sub Main sets it at start (GLOBAL_Renamed.Startup.vb:507).
        MdiTests.Shell.GetType("shell32.GLOBAL_Renamed", True).GetField("blnSupport16BitApps").SetValue(Nothing, New SystemUtilityDNET.ClsCommonFunctions().Support16BitApps())
        ' The strings RunMdi hands back are what each test checks as the messages the run
        ' produced; steps and filePath are passed through unchanged, and OnTemplate adds nothing
        ' to them.
        Return MdiTests.RunMdi(Sub(m)
                                   MdiTests.Click(m, "toolbarTemplates")
                                   Dim t = MdiTests.DefaultForm("frmTemplates")
                                   Dim grid = CType(t.GetType().GetField("_tg_templates", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(t), DataGridView)
                                   For Each r As DataGridViewRow In grid.Rows
                                       ' The last row whose account_id matches becomes current; if
                                       ' none matches, the current row stays where it was and the
                                       ' check below fails before the step runs.
                                       If CInt(r.Cells("account_id").Value) = id Then grid.CurrentCell = r.Cells("business")
                                   Next
                                   ' This makes sure the button is pressed on the test's own
                                   ' template and not on whatever row the grid opened on.
                                   Assert.Equal(id, CInt(grid.CurrentRow.Cells("account_id").Value))
                                   stepAction(t)
                                   t.Close()
                               End Sub, steps, filePath:=filePath)
    End Function

    <Fact> Public Sub Export_WritesTheWdlFile()
        Dim name = SubscriberToolsTests.Rcvr("TPL")
        Dim id = TemplateTests.AddTemplate(name)
        Dim file = IO.Path.Combine(NewFolder("templates"), "t.WDL")
        Try
            ' An empty list means the export finished without raising any message; filePath goes
            ' to RunMdi as the file the export writes.
            Assert.Empty(OnTemplate(id, Sub(t) t.CmdExport.PerformClick(), filePath:=file))
            Dim s As New PanelServer.clsSubscriber
            s.Load(AdminSession(), id, "", "")
            ' The file must match, byte for byte, the export the server object makes for the same
            ' account.
            Assert.Equal(s.ExportFile(), IO.File.ReadAllBytes(file))
        Finally
            TemplateTests.Drop(id)
        End Try
    End Sub

    ' Export over a larger file, replacing it: the file holds the template's export and nothing of the old file.
    <Fact> Public Sub Export_OverALargerFile_WritesOnlyTheTemplate()
        Dim id = TemplateTests.AddTemplate(SubscriberToolsTests.Rcvr("TPL"))
        Dim file = IO.Path.Combine(NewFolder("templates"), "t.WDL")
        ' New Byte(99999) holds 100,000 zero bytes, indices 0 to 99999, so the export has to
        ' truncate the file, not just write over its start.
        IO.File.WriteAllBytes(file, New Byte(99999) {})
        Try
            ' The one message expected is the prompt about replacing the existing file.
            Assert.Contains("replace", Assert.Single(OnTemplate(id, Sub(t) t.CmdExport.PerformClick(), filePath:=file)))
            Dim s As New PanelServer.clsSubscriber
            s.Load(AdminSession(), id, "", "")
            ' Because the whole file must equal the export, any trailing zero bytes left from the
            ' old file would fail this check.
            Assert.Equal(s.ExportFile(), IO.File.ReadAllBytes(file))
        Finally
            TemplateTests.Drop(id)
        End Try
    End Sub

    <Fact> Public Sub Import_AddsTheTemplateOfTheWdlFile()
        Dim name = SubscriberToolsTests.Rcvr("TPL")
        Dim id = TemplateTests.AddTemplate(name)
        Dim file = IO.Path.Combine(NewFolder("templates"), "t.WDL")
        Dim s As New PanelServer.clsSubscriber
        s.Load(AdminSession(), id, "", "")
        IO.File.WriteAllBytes(file, s.ExportFile())
        ' Renaming the original to name & "X" leaves the imported copy as the only template with
        ' the original name.
        Sql("UPDATE subscriber SET business = '" & name & "X' WHERE account_id = " & id)
        ' It starts at 0 so that Drop in Finally still gets a value if the import fails before the
        ' lookup.
        Dim newId = 0
        Try
            Dim msgs = OnTemplate(id, Sub(t) t.CmdImport.PerformClick(), filePath:=file)
            Assert.Contains("Successfully imported Template", Assert.Single(msgs))
            ' subscriber_status 2 with the original name picks the imported row, and MAX takes the
            ' newest of them; a missing row gives 0, which fails the check below.
            newId = CInt(If(Sql("SELECT MAX(account_id) FROM subscriber WHERE subscriber_status = 2 AND business = '" & name & "'"), 0))
            Assert.True(newId > id)
        Finally
            TemplateTests.Drop(id, newId)
        End Try
    End Sub

    ' Delete, confirmed: the template and its panel's history are purged.
    <Fact> Public Sub Delete_PurgesTheTemplateAndItsHistory()
        Dim id = TemplateTests.AddTemplate(SubscriberToolsTests.Rcvr("TPL"))
        Dim panel = CInt(Sql("SELECT panel_id FROM subscriber WHERE account_id = " & id))
        ' This header gives the delete some history on the template's panel to purge.
        Sql("INSERT INTO panel_changes_header (panel_id, user_id, date_time) VALUES (" & panel & ", 1, NOW())")
        Try
            Dim msgs = OnTemplate(id, Sub(t) t.cmddelete.PerformClick())
            Assert.Single(msgs)
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE account_id = " & id)))
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM panel_changes_header WHERE panel_id = " & panel)))
        Finally
            TemplateTests.Drop(id)
        End Try
    End Sub

    <Fact> Public Sub CopyToTemplate_CopiesTheCustomersPanelData()
        Dim r = SubscriberToolsTests.Rcvr("C")
        Dim source = SubscriberToolsTests.AddAccount(r)
        Dim id = TemplateTests.AddTemplate(SubscriberToolsTests.Rcvr("TPL"))
        ' Panel Two (ui feature 40001 = 1) runs in the 32-bit panel program; others need 16-bit support, which Mono lacks.
        Sql("UPDATE panel SET panel_type_rev_id = 20 WHERE panel_id IN (SELECT panel_id FROM subscriber WHERE account_id IN (" & source & "," & id & "))")
        Dim steps As New Dictionary(Of String, Action(Of Object))
        ' The step runs on the copy form when it opens, naming the source customer by receiver and
        ' account number.
        steps("FrmCustomerCopy") = Sub(f)
                                       f.TxtFROMReceiver.Text = r
                                       f.TxtFROMAccount.Text = "1234"
                                       f.CmdOk.PerformClick()
                                   End Sub
        Try
            Dim msgs = OnTemplate(id, Sub(t) t.cmdCopyToTemplate.PerformClick(), steps)
            Assert.Contains(r & "-1234", Assert.Single(msgs))
            ' A history detail holding 'copied data' on the template's panel shows that the copy
            ' was recorded against the template.
            Assert.NotEqual(0, CInt(Sql("SELECT COUNT(*) FROM panel_changes_detail d JOIN panel_changes_header h ON h.change_header_id = d.change_header_id WHERE d.new_value = 'copied data' AND h.panel_id = (SELECT panel_id FROM subscriber WHERE account_id = " & id & ")")))
        Finally
            ' Both the source customer and the template are dropped, even when an assert fails.
            TemplateTests.Drop(source, id)
        End Try
    End Sub

    <Fact> Public Sub Modify_StartsThePanelProgramOnTheTemplate()
        Dim id = TemplateTests.AddTemplate(SubscriberToolsTests.Rcvr("TPL"))
        Sql("UPDATE panel SET panel_type_rev_id = 20 WHERE panel_id = (SELECT panel_id FROM subscriber WHERE account_id = " & id & ")")
        Dim log = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        Dim before = If(IO.File.Exists(log), IO.File.ReadAllText(log).Length, 0)
        Try
            ' The form keeps Close off until its timer sees the panel program gone.
            Assert.Empty(OnTemplate(id, Sub(t)
                                            t.cmdTemplateModify.PerformClick()
                                            ' The loop also ends if the form is disposed, so a
                                            ' form that closes itself cannot keep the test
                                            ' waiting.
                                            While Not t.cmdclose.Enabled AndAlso Not t.IsDisposed
                                                Application.DoEvents()
                                            End While
                                        End Sub))
            ' The logged command names the panel program, then a tab, then the template's account
            ' id and the fixed arguments that follow it.
            Assert.Contains("PanelEeEditor.exe" & vbTab & id & ";1;Panel Two-Rev 1; /nover /S=", IO.File.ReadAllText(log).Substring(before))
        Finally
            TemplateTests.Drop(id)
        End Try
    End Sub
End Class
