
Public Class DBE2001Tests
    ' A Panel_E2 row added for a panel and read back, both on the E2 connection strings 011 sets itself.
    <Fact> Public Sub PanelE2Row_IsAddedAndReadBack()
        Dim e2 As New DBE2001.clsPanelE2()
        e2.GenralExecuteQry("DELETE FROM panel_e2 WHERE panel_id = 901")
        Assert.Equal(901, e2.Update(901))
        Dim rs As ADODB.Recordset = e2.GetPanelIdFromPanelE2(901)
        Assert.False(rs.EOF)
        Assert.Equal(1, e2.GenralExecuteQry("DELETE FROM panel_e2 WHERE panel_id = 901"))
    End Sub
End Class
