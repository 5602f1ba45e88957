
Namespace stubs_ADODB

    ' 013's site add writes its rows through ADODB AddNew/Update and reads the new key back; the row is then read
    ' through a disconnected recordset.
    Public Class SiteDetailsTests

        <Fact>
        Public Sub AddNewWritesTheSiteRowAndReturnsItsKey()
            Dim id As Integer
            Dim rc As Integer = New DBPanelServerDNET.DBSiteDetails().AddNew(1, "T09001", "7777", id)
            Dim reader As New DBPanelServerDNET.clsDisconnectedRecordset
            Try
                Assert.True(id > 0, "rc " & rc & ", id " & id)
                Dim rs As ADODB.Recordset = reader.Execute("SELECT s.Site_Name, s.account_number, u.AM_Site_ID FROM Site_Details s INNER JOIN Site_User_Fields u ON u.AM_Site_ID = s.AM_Site_ID WHERE s.AM_Site_ID = " & id)
                Assert.Equal(1, rs.RecordCount)
                Assert.Equal("T09001", rs.Fields("Site_Name").Value)
                Assert.Equal("7777", rs.Fields("account_number").Value)
            Finally
                reader.Execute("DELETE FROM Site_User_Fields WHERE AM_Site_ID = " & id)
                reader.Execute("DELETE FROM Site_Details WHERE AM_Site_ID = " & id)
            End Try
        End Sub

    End Class

End Namespace
