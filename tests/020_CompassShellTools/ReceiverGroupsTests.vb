
' The receiver-group control (Receiver_CS_Phones: group, primary and secondary phone) hosted as the shell hosts it.
Public Class ReceiverGroupsTests

    ''' <summary>
    ''' Hosts a new ctlReceiverGroups through ShellToolsTests.Hosted and runs the step on it.
    ''' filePath is passed on for the export and import tests. The returned list is read as the
    ''' texts of the messages the control showed.
    ''' </summary>
    Private Shared Function WithReceiverGroups(ByVal stepAction As Action(Of Object), Optional ByVal filePath As String = Nothing) As List(Of String)
        Return ShellToolsTests.Hosted(Function() New CompassShellTools.ctlReceiverGroups, stepAction, filePath)
    End Function

    ''' <summary>
    ''' This forwards to ShellToolsTests.Part. It returns Object, so callers can assign the result
    ''' to a DataGridView or call PerformClick on it late-bound.
    ''' </summary>
    Private Shared Function Part(ByVal c As Control, ByVal name As String) As Object
        Return ShellToolsTests.Part(c, name)
    End Function

    ''' <summary>
    ''' Counts the rows for one group. The name goes into the SQL text as a quoted literal, so test
    ''' group names here are letters and digits only.
    ''' </summary>
    Private Shared Function Groups(ByVal name As String) As Integer
        Return CInt(Sql("SELECT COUNT(*) FROM Receiver_CS_Phones WHERE Receiver_Group = '" & name & "'"))
    End Function

    ''' <summary>
    ''' Gives a test a known row. It first clears any row with this group or this primary phone, so
    ''' a leftover row cannot duplicate either one. It then inserts the secondary phone as the
    ''' primary plus a trailing 9: Seed("RGX001", "5551021") stores 55510219, which the import test
    ''' checks.
    ''' </summary>
    Private Shared Sub Seed(ByVal name As String, ByVal phone As String)
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = '" & name & "' OR CS_Phone = '" & phone & "'")
        Sql("INSERT INTO Receiver_CS_Phones (Receiver_Group, CS_Phone, Secondary_phone) VALUES ('" & name & "', '" & phone & "', '" & phone & "9')")
    End Sub

    ' Types a value into a grid cell through the cell editor, as the user does.
    Private Shared Sub TypeCell(ByVal grid As DataGridView, ByVal col As Integer, ByVal row As Integer, ByVal value As String)
        ' BeginEdit and EditingControl act on the current cell, so the target cell must be made
        ' current first.
        grid.CurrentCell = grid(col, row)
        ' Passing True selects the editor's existing text, so the assignment below replaces it
        ' instead of adding to it.
        grid.BeginEdit(True)
        grid.EditingControl.Text = value
        ' EndEdit commits the editor's text into the cell value, which is what the control reads
        ' when the row is saved.
        grid.EndEdit()
    End Sub

    ''' <summary>
    ''' Returns the index of the first row whose column 1 (the group) equals name. It returns -1
    ''' when that group is not among the rows the grid holds now.
    ''' </summary>
    Private Shared Function RowOf(ByVal grid As DataGridView, ByVal name As String) As Integer
        For Each r As DataGridViewRow In grid.Rows
            If CStr(r.Cells(1).Value) = name Then Return r.Index
        Next
        Return -1
    End Function

    <Fact> Public Sub List_ShowsTheGroups()
        Seed("RG0001", "5551001")
        WithReceiverGroups(Sub(c)
                               Assert.NotEqual(-1, RowOf(Part(c, "tg_Receiver"), "RG0001"))
                               ' The label counts the whole table, not just the rows on the page,
                               ' so it is compared with an unfiltered COUNT(*).
                               Assert.Equal("Total Records: " & CInt(Sql("SELECT COUNT(*) FROM Receiver_CS_Phones")), Part(c, "Label3").Text)
                           End Sub)
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RG0001'")
    End Sub

    <Fact> Public Sub Add_WritesTheGroupTypedIntoTheBlankRow()
        ' Clears both the group and the primary phone, because the row typed below would otherwise
        ' meet an existing one.
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGA001' OR CS_Phone = '5551041'")
        WithReceiverGroups(Sub(c)
                               Dim g As DataGridView = Part(c, "tg_Receiver")
                               ' first an add with the group cell skipped, refused with an error
                               Part(c, "cmdAdd").PerformClick()
                               ' The two phones are typed into the new row while its group cell
                               ' (column 1) stays empty.
                               TypeCell(g, 2, g.CurrentRow.Index, "5551041")
                               TypeCell(g, 3, g.CurrentRow.Index, "5551042")
                               Part(c, "cmdAdd").PerformClick()
                               ' After the refused Ok, this click is the Add that starts the
                               ' second attempt, following the same Add-then-Ok pairing on cmdAdd.
                               Part(c, "cmdAdd").PerformClick()
                               ' then the group and a ten-digit primary phone
                               Dim row = g.CurrentRow.Index
                               TypeCell(g, 1, row, "RGA001")
                               ' The query below looks the row up by the full ten-digit value, so
                               ' the primary phone has to be stored unshortened.
                               TypeCell(g, 2, row, "5551041234")
                               TypeCell(g, 3, row, "5551042")
                               Part(c, "cmdAdd").PerformClick()
                           End Sub)
        ' This is checked after the host has closed, so the row is read back from the database
        ' rather than from the grid.
        Assert.Equal("5551042", CStr(Sql("SELECT Secondary_phone FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGA001' AND CS_Phone = '5551041234'")))
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGA001'")
    End Sub

    ' With no group at all the grid is unbound; the first group is typed into the row Add puts in.
    <Fact> Public Sub Add_WritesTheFirstGroupIntoAnEmptyList()
        ' Copies the whole table aside, because the test needs Receiver_CS_Phones empty.
        Sql("CREATE TABLE rg_kept AS SELECT * FROM Receiver_CS_Phones")
        Try
            Sql("DELETE FROM Receiver_CS_Phones")
            WithReceiverGroups(Sub(c)
                                   Dim g As DataGridView = Part(c, "tg_Receiver")
                                   Part(c, "cmdAdd").PerformClick()
                                   ' Row 0 is used because, with nothing loaded, the row Add put
                                   ' in is the grid's only row.
                                   TypeCell(g, 1, 0, "RGE001")
                                   TypeCell(g, 2, 0, "5551051")
                                   TypeCell(g, 3, 0, "5551052")
                                   Part(c, "cmdAdd").PerformClick()
                               End Sub)
            Assert.Equal("5551051", CStr(Sql("SELECT CS_Phone FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGE001'")))
        Finally
            ' The Finally restores the table even when an assertion fails. It deletes what the
            ' test wrote, puts the kept rows back, and drops the copy only once they are back.
            Sql("DELETE FROM Receiver_CS_Phones")
            Sql("INSERT INTO Receiver_CS_Phones SELECT * FROM rg_kept")
            Sql("DROP TABLE rg_kept")
        End Try
    End Sub

    ' Ok on the blank row left empty: the control's own checks answer (the first Add since loading shows no
    ' empty-group message, so Add and Ok twice), and nothing is written.
    <Fact> Public Sub Add_RefusesTheEmptyRow()
        ' The table's size beforehand; an unchanged count afterwards shows that nothing was
        ' written.
        Dim count = CInt(Sql("SELECT COUNT(*) FROM Receiver_CS_Phones"))
        Dim messages = WithReceiverGroups(Sub(c)
                                              For i = 1 To 2
                                                  Part(c, "cmdAdd").PerformClick()
                                                  Part(c, "cmdAdd").PerformClick()
                                              Next
                                          End Sub)
        ' Only the start of the text is matched, so any wording after the prefix is accepted.
        Assert.Contains(messages, Function(m) m.StartsWith("Enter valid Receiver group"))
        Assert.Equal(count, CInt(Sql("SELECT COUNT(*) FROM Receiver_CS_Phones")))
    End Sub

    <Fact> Public Sub Edit_SavesTheChangedPhone()
        Seed("RG0003", "5551004")
        WithReceiverGroups(Sub(c)
                               Dim g As DataGridView = Part(c, "tg_Receiver")
                               ' Making the group cell of the seeded row current is what points
                               ' Edit at that row.
                               g.CurrentCell = g(1, RowOf(g, "RG0003"))
                               Part(c, "cmdEdit").PerformClick()
                               ' Column 2 is the primary phone; only it changes, so the group
                               ' still finds the row afterwards.
                               TypeCell(g, 2, RowOf(g, "RG0003"), "5551005")
                               ' cmdAdd also saves the edited row, as it does for a new one.
                               Part(c, "cmdAdd").PerformClick()
                           End Sub)
        Assert.Equal("5551005", CStr(Sql("SELECT CS_Phone FROM Receiver_CS_Phones WHERE Receiver_Group = 'RG0003'")))
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RG0003'")
    End Sub

    <Fact> Public Sub Delete_RemovesTheCurrentRowAfterConfirming()
        Seed("RG0006", "5551008")
        WithReceiverGroups(Sub(c)
                               Dim g As DataGridView = Part(c, "tg_Receiver")
                               g.CurrentCell = g(1, RowOf(g, "RG0006"))
                               Part(c, "cmdDelete").PerformClick()
                           End Sub)
        ' This test has no separate cleanup: the deletion under test removes the seeded row, and
        ' this check confirms it is gone.
        Assert.Equal(0, Groups("RG0006"))
    End Sub

    <Fact> Public Sub SearchAndAll_FilterTheGridByPrefix()
        Seed("RGS001", "5551011")
        Seed("RGS002", "5551012")
        ' ids of two lengths: the found rows are paged in id order, which a text sort gets wrong
        Sql("UPDATE Receiver_CS_Phones SET Receiver_CS_Phone_ID = CASE Receiver_Group WHEN 'RGS001' THEN 99 ELSE 100 END WHERE Receiver_Group LIKE 'RGS%'")
        WithReceiverGroups(Sub(c)
                               ' The prefix RGS matches both seeded groups and no others that this
                               ' test creates.
                               Part(c, "txtReceiverSearch").Text = "RGS"
                               Part(c, "btnSearch").PerformClick()
                               ' After the search, the label counts the rows found, not the whole
                               ' table.
                               Assert.Equal("Total Records: 2", Part(c, "Label3").Text)
                               Dim g As DataGridView = Part(c, "tg_Receiver")
                               Assert.Equal("5551011", CStr(g(2, RowOf(g, "RGS001")).Value))
                               ' a double-click on the two rows found shows nothing and raises nothing
                               GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {EventArgs.Empty})
                               ' btnAllAccounts drops the search, so the total returns to the
                               ' count of the whole table.
                               Part(c, "btnAllAccounts").PerformClick()
                               Assert.Equal("Total Records: " & CInt(Sql("SELECT COUNT(*) FROM Receiver_CS_Phones")), Part(c, "Label3").Text)
                           End Sub)
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group LIKE 'RGS%'")
    End Sub

    ' The rows of a page are shown in the order chosen in Order By: group, then primary phone.
    <Fact> Public Sub OrderBy_ShowsTheRowsInTheChosenOrder()
        ' Group order and phone order disagree here: RGO001 carries 5553002 and RGO002 carries
        ' 5553001. The two orderings therefore put the rows the opposite way round.
        Seed("RGO001", "5553002")
        Seed("RGO002", "5553001")
        WithReceiverGroups(Sub(c)
                               Dim g As DataGridView = Part(c, "tg_Receiver")
                               ' InRange(x, 0, y - 1) passes only when x was found and comes
                               ' before y. By group, RGO001 precedes RGO002.
                               Assert.InRange(RowOf(g, "RGO001"), 0, RowOf(g, "RGO002") - 1)
                               Part(c, "cmbOrderBy").SelectedIndex = 1
                               ' With index 1 (primary phone), RGO002 at 5553001 comes ahead of
                               ' RGO001 at 5553002.
                               Assert.InRange(RowOf(g, "RGO002"), 0, RowOf(g, "RGO001") - 1)
                           End Sub)
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group LIKE 'RGO%'")
    End Sub

    ' The control over eleven seeded groups RGP001 to RGP011, more than a page; the messages it showed.
    Private Shared Function WithPages(ByVal stepAction As Action(Of Object)) As List(Of String)
        For i = 1 To 11
            ' i.ToString("000") yields RGP001 to RGP011, and "55520" & i.ToString("00") yields
            ' phones 5552001 to 5552011.
            Seed("RGP" & i.ToString("000"), "55520" & i.ToString("00"))
        Next
        Try
            Return WithReceiverGroups(stepAction)
        Finally
            Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group LIKE 'RGP%'")
        End Try
    End Function

    Private Shared Function Shown(ByVal grid As DataGridView) As String
        ' Joins the group column of every grid row with commas, for example
        ' "RGP009,RGP010,RGP011". It is used to compare the rows shown before and after a reload.
        Return String.Join(",", grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
    End Function

    ' A reload (here a change of order) after Next shows the same page again.
    <Fact> Public Sub NextThenOrderChange_StaysOnThePage()
        ' Assert.Empty on the returned list requires that paging and reordering showed no message
        ' at all.
        Assert.Empty(WithPages(Sub(c)
                                   Dim g As DataGridView = Part(c, "tg_Receiver")
                                   Part(c, "btnNext").PerformClick()
                                   Dim page = Shown(g)
                                   Part(c, "cmbOrderBy").SelectedIndex = 1
                                   ' The page number must still read 2 after the reorder, not fall
                                   ' back to 1.
                                   Assert.Equal("2", Part(c, "txtPageNumber").Text)
                                   Assert.Equal(page, Shown(g))
                                   ' and so on the last page, which ends before a full page
                                   Part(c, "btnLast").PerformClick()
                                   page = Shown(g)
                                   ' The last page's number is read from the box rather than
                                   ' worked out, because the page size is not known to the test.
                                   Dim last As String = Part(c, "txtPageNumber").Text
                                   Part(c, "cmbOrderBy").SelectedIndex = 0
                                   Assert.Equal(last, Part(c, "txtPageNumber").Text)
                                   Assert.Equal(page, Shown(g))
                               End Sub))
    End Sub

    ' A search on a later page that finds fewer rows than that page starts at shows the rows found.
    <Fact> Public Sub SearchFromALaterPage_ShowsTheRowsFound()
        Assert.Empty(WithPages(Sub(c)
                                   Part(c, "btnNext").PerformClick()
                                   ' RGP01 matches only RGP010 and RGP011, two rows, which is
                                   ' fewer than the rows before page 2 begins.
                                   Part(c, "txtReceiverSearch").Text = "RGP01"
                                   Part(c, "btnSearch").PerformClick()
                                   Dim g As DataGridView = Part(c, "tg_Receiver")
                                   Assert.Equal("Total Records: 2", Part(c, "Label3").Text)
                                   ' Finding RGP010 shows the grid holds the rows found rather
                                   ' than an empty page 2.
                                   Assert.NotEqual(-1, RowOf(g, "RGP010"))
                               End Sub))
    End Sub

    ' Export over a longer file, its replacement confirmed: the file holds the export alone.
    <Fact> Public Sub Export_ReplacesALongerFile()
        Seed("RGX002", "5551022")
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "RGX002.WDL")
        ' A 100000-byte file filled with one repeated byte. If the export left the old tail in
        ' place, the file would stay at least 100000 bytes long.
        IO.File.WriteAllBytes(file, Enumerable.Repeat(CByte(&HEE), 100000).ToArray())
        WithReceiverGroups(Sub(c)
                               Dim g As DataGridView = Part(c, "tg_Receiver")
                               g.CurrentCell = g(1, RowOf(g, "RGX002"))
                               ' the control's own question is the one answered here, not the dialog's
                               c.CMDialog1Save.OverwritePrompt = False
                               Part(c, "cmdExport").PerformClick()
                           End Sub, file)
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGX002'")
        ' Between 1 and 99999 bytes means the export wrote something and the longer old content
        ' was cut off.
        Assert.InRange(New IO.FileInfo(file).Length, 1L, 99999L)
    End Sub

    <Fact> Public Sub ExportThenImport_BringsTheGroupBack()
        Seed("RGX001", "5551021")
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "RGX001.WDL")
        ' Deleting the file first means that File.Exists below proves the export created it.
        IO.File.Delete(file)
        WithReceiverGroups(Sub(c)
                               Dim g As DataGridView = Part(c, "tg_Receiver")
                               g.CurrentCell = g(1, RowOf(g, "RGX001"))
                               Part(c, "cmdExport").PerformClick()
                           End Sub, file)
        Assert.True(IO.File.Exists(file))
        ' The group is removed so the import has to recreate it.
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGX001'")
        ' A second, fresh control performs the import from the same file.
        Dim messages = WithReceiverGroups(Sub(c) Part(c, "cmdImport").PerformClick(), file)
        Assert.Contains("Successfully imported", messages(0))
        ' The secondary phone comes back as Seed wrote it (primary plus 9), so the import restored
        ' more than the group and primary phone.
        Assert.Equal("55510219", CStr(Sql("SELECT Secondary_phone FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGX001' AND CS_Phone = '5551021'")))
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = 'RGX001'")
    End Sub
End Class
