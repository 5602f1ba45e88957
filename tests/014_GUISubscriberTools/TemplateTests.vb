
' Templates > Add / Edit through clsSubscriberTools.ShowTemplateDetailForm (012 frmTemplates.2.vb:305, frmTemplates.4.vb:177).
Public Class TemplateTests

    Private Shared Sub TemplateForm(ByVal tools As GUISubscriberTools.clsSubscriberTools, ByVal id As Integer, ByVal stepAction As Action(Of Object), Optional ByVal messages As List(Of String) = Nothing)
        Dim sess = AdminSession()
        Call If(messages, New List(Of String)).AddRange(ModalForm.Run("frmTemplateAdd", Sub() tools.ShowTemplateDetailForm(sess, id, New PanelServer.clsSubscriber), stepAction))
    End Sub

    Private Shared Function AddTemplate(ByVal name As String, Optional ByVal messages As List(Of String) = Nothing) As Integer
        TemplateForm(New GUISubscriberTools.clsSubscriberTools, 0, Sub(f)
                                                                      f.ctlPanelsList1.panel_type_rev_id = 10
                                                                      f.TxtPanelDescrpt.Text = name
                                                                      f.cmdok.PerformClick()
                                                                  End Sub, messages)
        Return CInt(If(Sql("SELECT MAX(account_id) FROM subscriber WHERE business = '" & name & "' AND subscriber_status = 2"), 0))
    End Function

    <Fact> Public Sub Add_WritesTheTemplate()
        Dim name = SubscriberToolsTests.Rcvr("TPL")
        Dim id = AddTemplate(name)
        Assert.True(id > 0)
        Assert.Equal(10, CInt(Sql("SELECT p.panel_type_rev_id FROM subscriber s JOIN panel p ON p.panel_id = s.panel_id WHERE s.account_id = " & id)))
    End Sub

    <Fact> Public Sub Add_RefusesANameInUse()
        Dim name = SubscriberToolsTests.Rcvr("TPL")
        AddTemplate(name)
        Dim messages As New List(Of String)
        AddTemplate(name, messages)
        Assert.Contains("already in use", Assert.Single(messages))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE business = '" & name & "'")))
    End Sub

    <Fact> Public Sub Edit_RenamesTheTemplateAndKeepsItATemplate()
        Dim name = SubscriberToolsTests.Rcvr("TPL")
        Dim id = AddTemplate(name)
        Dim tools As New GUISubscriberTools.clsSubscriberTools With {.EditedTextValue = name}
        TemplateForm(tools, id, Sub(f)
                                    SubscriberToolsTests.Activate(f)
                                    Assert.Equal(name, f.TxtPanelDescrpt.Text)
                                    f.TxtPanelDescrpt.Text = name & "X"
                                    f.cmdok.PerformClick()
                                End Sub)
        Assert.Equal(name & "X", CStr(Sql("SELECT business FROM subscriber WHERE account_id = " & id)))
        Assert.Equal(2, CInt(Sql("SELECT subscriber_status FROM subscriber WHERE account_id = " & id)))
    End Sub
End Class
