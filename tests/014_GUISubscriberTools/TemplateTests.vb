
' Templates > Add / Edit through clsSubscriberTools.ShowTemplateDetailForm (012 frmTemplates.TemplateGrid.vb:305, frmTemplates.EditDelete.vb:177).
Public Class TemplateTests

    ''' <summary>
    ''' The caller supplies the tool, so the edit test can set EditedTextValue before the form
    ''' opens. The form's messages are collected the same way as in the other helpers.
    ''' </summary>
    Private Shared Sub TemplateForm(ByVal tools As GUISubscriberTools.clsSubscriberTools, ByVal id As Integer, ByVal stepAction As Action(Of Object), Optional ByVal messages As List(Of String) = Nothing)
        Dim sess = AdminSession()
        Call If(messages, New List(Of String)).AddRange(ModalForm.Run("frmTemplateAdd", Sub() tools.ShowTemplateDetailForm(sess, id, New PanelServer.clsSubscriber), stepAction))
    End Sub

    Friend Shared Function AddTemplate(ByVal name As String, Optional ByVal messages As List(Of String) = Nothing) As Integer
        ' Each add opens a fresh tool in add mode (id 0), with panel type 10 and the name as the
        ' template description.
        TemplateForm(New GUISubscriberTools.clsSubscriberTools, 0, Sub(f)
                                                                      f.ctlPanelsList1.panel_type_rev_id = 10
                                                                      f.TxtPanelDescrpt.Text = name
                                                                      f.cmdok.PerformClick()
                                                                  End Sub, messages)
        ' The template is found by its description in business and subscriber_status 2. MAX picks
        ' one id, and If maps a Nothing result to 0.
        Return CInt(If(Sql("SELECT MAX(account_id) FROM subscriber WHERE business = '" & name & "' AND subscriber_status = 2"), 0))
    End Function

    ' Removes the accounts (templates), their panels and panel changes.
    Friend Shared Sub Drop(ByVal ParamArray ids() As Integer)
        For Each id In ids
            ' The panel id is read before the subscriber row is deleted, because that row is the
            ' only link from the account to its panel.
            Dim panel = Sql("SELECT panel_id FROM subscriber WHERE account_id = " & id)
            Sql("DELETE FROM subscriber WHERE account_id = " & id)
            ' An id with no subscriber row yields Nothing, and then no panel rows are touched.
            If panel IsNot Nothing Then
                Sql("DELETE FROM panel_e2 WHERE panel_id = " & CInt(panel))
                ' Change details go before their headers because they are selected through the
                ' headers' ids. The panel row goes last.
                Sql("DELETE FROM panel_changes_detail WHERE change_header_id IN (SELECT change_header_id FROM panel_changes_header WHERE panel_id = " & CInt(panel) & ")")
                Sql("DELETE FROM panel_changes_header WHERE panel_id = " & CInt(panel))
                Sql("DELETE FROM panel WHERE panel_id = " & CInt(panel))
            End If
        Next
    End Sub

    <Fact> Public Sub Add_WritesTheTemplate()
        Dim name = SubscriberToolsTests.Rcvr("TPL")
        Dim id = AddTemplate(name)
        Assert.True(id > 0)
        Assert.Equal(10, CInt(Sql("SELECT p.panel_type_rev_id FROM subscriber s JOIN panel p ON p.panel_id = s.panel_id WHERE s.account_id = " & id)))
        Drop(id)
    End Sub

    <Fact> Public Sub Add_RefusesANameInUse()
        Dim name = SubscriberToolsTests.Rcvr("TPL")
        Dim id = AddTemplate(name)
        Dim messages As New List(Of String)
        AddTemplate(name, messages)
        Assert.Contains("already in use", Assert.Single(messages))
        ' The count covers every status with this business name, so a value of 1 shows the refused
        ' add wrote nothing.
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE business = '" & name & "'")))
        Drop(id)
    End Sub

    <Fact> Public Sub Edit_RenamesTheTemplateAndKeepsItATemplate()
        Dim name = SubscriberToolsTests.Rcvr("TPL")
        Dim id = AddTemplate(name)
        ' EditedTextValue is preset to the template's current name before the edit form opens.
        Dim tools As New GUISubscriberTools.clsSubscriberTools With {.EditedTextValue = name}
        TemplateForm(tools, id, Sub(f)
                                    SubscriberToolsTests.Activate(f)
                                    Assert.Equal(name, f.TxtPanelDescrpt.Text)
                                    f.TxtPanelDescrpt.Text = name & "X"
                                    f.cmdok.PerformClick()
                                End Sub)
        Assert.Equal(name & "X", CStr(Sql("SELECT business FROM subscriber WHERE account_id = " & id)))
        ' After the rename the row still carries status 2, the status AddTemplate selects
        ' templates by.
        Assert.Equal(2, CInt(Sql("SELECT subscriber_status FROM subscriber WHERE account_id = " & id)))
        Drop(id)
    End Sub

    ' Customers > Update from Template (012 Frmcustomer.CopyTemplateRefresh.vb:114): the template's panel data replaces the account's.
    <Fact> Public Sub UpdateFromTemplate_CopiesTheTemplatesPanelData()
        Dim account = SubscriberToolsTests.AddAccount(SubscriberToolsTests.Rcvr("U"))
        Dim id = AddTemplate(SubscriberToolsTests.Rcvr("TPL"))
        Dim panel = CInt(Sql("SELECT panel_id FROM subscriber WHERE account_id = " & id))
        ' 0x0A0B0C is a hex literal for the bytes 10, 11, 12, which the account's panel must hold
        ' after the update.
        Sql("UPDATE panel_e2 SET e2_new = 0x0A0B0C WHERE panel_id = " & panel)
        Dim sess = AdminSession()
        Try
            Dim msgs = ModalForm.Run("frmBrowseTemplates", Sub() Call New GUISubscriberTools.clsSubscriberTools().ShowBrowseTemplateForm(sess, account, "Panel One-Rev 1"),
                                     Sub(f)
                                         Dim grid = CType(CType(f, Form).Controls.Find("tgTemplates", True)(0), DataGridView)
                                         For Each r As DataGridViewRow In grid.Rows
                                             ' The row is matched by the template's business name
                                             ' in column 0, and setting CurrentCell selects it for
                                             ' OK.
                                             If CStr(r.Cells(0).Value) = CStr(Sql("SELECT business FROM subscriber WHERE account_id = " & id)) Then grid.CurrentCell = r.Cells(0)
                                         Next
                                         f.cmdok.PerformClick()
                                     End Sub)
            ' The update confirmation must be the only message raised.
            Assert.Contains("Do you want to update Panel data from the Template", Assert.Single(msgs))
            Assert.Equal(New Byte() {10, 11, 12}, CType(Sql("SELECT e.e2_new FROM panel_e2 e JOIN subscriber s ON s.panel_id = e.panel_id WHERE s.account_id = " & account), Byte()))
        Finally
            ' Both the account and the template are removed even when an assertion fails.
            Drop(account, id)
        End Try
    End Sub

    ' The grid sorted by its header, as a user clicks it: the template chosen is the one copied.
    <Fact> Public Sub UpdateFromTemplate_CopiesTheTemplateChosenInTheSortedGrid()
        Dim account = SubscriberToolsTests.AddAccount(SubscriberToolsTests.Rcvr("U"))
        ' Two templates are made, but only b's panel gets the bytes, so the result shows which
        ' template was copied.
        Dim a = AddTemplate(SubscriberToolsTests.Rcvr("TPLA")), b = AddTemplate(SubscriberToolsTests.Rcvr("TPLB"))
        Sql("UPDATE panel_e2 SET e2_new = 0x0A0B0C WHERE panel_id = (SELECT panel_id FROM subscriber WHERE account_id = " & b & ")")
        Dim sess = AdminSession()
        Try
            ModalForm.Run("frmBrowseTemplates", Sub() Call New GUISubscriberTools.clsSubscriberTools().ShowBrowseTemplateForm(sess, account, "Panel One-Rev 1"),
                          Sub(f)
                              Dim grid = CType(CType(f, Form).Controls.Find("tgTemplates", True)(0), DataGridView)
                              ' Sorting descending reorders the rows against their bound order, so
                              ' only the chosen row, not its position, leads to b.
                              grid.Sort(grid.Columns(0), System.ComponentModel.ListSortDirection.Descending)
                              For Each r As DataGridViewRow In grid.Rows
                                  If CStr(r.Cells(0).Value) = CStr(Sql("SELECT business FROM subscriber WHERE account_id = " & b)) Then grid.CurrentCell = r.Cells(0)
                              Next
                              f.cmdok.PerformClick()
                          End Sub)
            ' The account's e2_new must now hold b's bytes 10, 11, 12.
            Assert.Equal(New Byte() {10, 11, 12}, CType(Sql("SELECT e.e2_new FROM panel_e2 e JOIN subscriber s ON s.panel_id = e.panel_id WHERE s.account_id = " & account), Byte()))
        Finally
            Drop(account, a, b)
        End Try
    End Sub
End Class
