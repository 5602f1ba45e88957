
Public Class PanelsListTests
    ' On a form, the single list holds the supported panel types from the product list, each by its revision text, and selects by id.
    <Fact> Public Sub SingleList_FilledAndSelectsById()
        Using f As New Form, list As New PanelsListBox.ctlSingleList
            list.panel_type_rev_id = 11
            f.Controls.Add(list)
            f.Show()
            Assert.True(list.ListCount >= 3)
            Dim i = Enumerable.Range(0, list.ListCount).First(Function(n) list.panel_type_rev_idAt(n) = 11)
            Assert.Equal(list.Panel_rev_textAt(i), list.Panel_rev_text)
            Assert.Equal("Panel One-Rev 2", list.Panel_rev_text)
            list.panel_type_rev_id = 20
            Assert.Equal(list.get_Panel_rev_textAt(Enumerable.Range(0, list.ListCount).First(Function(n) list.get_panel_type_rev_idAt(n) = 20)), list.Panel_rev_text)
        End Using
    End Sub

    ' The name and revision lists follow the id set in code, the revision shown by its text; a user's choice of another name raises ChangeId and gives its revision.
    <Fact> Public Sub PanelsList_SelectsNameAndRevision_RaisesChangeId()
        Using f As New Form, list As New PanelsListBox.ctlPanelsList
            f.Controls.Add(list)
            f.Show()
            list.panel_type_rev_id = 11
            Assert.True(list.IsValid)
            Assert.Equal(1, list.panel_name_id)
            Assert.Equal("Panel One-Rev 2", list.Panel_rev_text)
            Dim events As New List(Of PanelsListBox.ctlPanelsList.ChangeIdEventArgs)
            AddHandler list.ChangeId, Sub(s, e) events.Add(e)
            Dim names = CType(list.Controls(0), ComboBox)
            names.SelectedIndex = names.Items.IndexOf("Panel Two")
            Assert.Equal(20, list.panel_type_rev_id)
            Assert.Equal(2, list.panel_name_id)
            Assert.Contains(events, Function(e) e.nRevID = 1 And e.nEventType = PanelsListBox.ctlPanelsList.CntlEvents.Combo And e.varData = 20)
            list.panel_type_rev_id = 999
            Assert.False(list.IsValid)
        End Using
    End Sub
End Class
