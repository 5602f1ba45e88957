
Public Class DBPanelServerTests
    ' An account lookup: the seeded customer is found by receiver group and account number (leading spaces ignored).
    <Fact> Public Sub FindAccountID_FindsTheSeededCustomer()
        Dim subscriber As New DBPanelServerDNET.DBSubscriber()
        Assert.Equal(1, subscriber.FindAccountID("A01001", " 1234"))
        Assert.Equal(0, subscriber.FindAccountID("A01001", "9999"))
    End Sub

    ' The station row (Station_ID 1) through a disconnected recordset.
    <Fact> Public Sub StationDetail_ReadsStationOne()
        Dim rs As ADODB.Recordset = New DBPanelServerDNET.DBStation().Detail
        Assert.Equal("User Field 1", CStr(rs.Fields("User_field1_caption").Value))
    End Sub

    ' A page of the customer grid and the count of all its rows, which the grid's record and page numbers show.
    <Fact> Public Sub AllSubscribersPaging_CountsTheRowsListed()
        Dim station As New DBPanelServerDNET.DBStation()
        Dim page As System.Data.DataSet = station.AllSubscribers_Paging(0, "", "", {0}, 1, 1, "", Nothing, Nothing)
        Assert.Equal(page.Tables(0).Rows.Count, station.TotalRowCount)
    End Sub

    ' Customers modified in a date range (sort choice 9), given as text, and as the customer list's Search gives it to
    ' the paging procedure (ODBC timestamps): the seeded customer of 2026-01-01 is listed.
    <Fact> Public Sub AllSubscribers_ByModifyDate_ListsTheCustomersOfTheRange()
        Dim rs As ADODB.Recordset = New DBPanelServerDNET.DBStation().AllSubscribers(9, "2099-12-31", "2000-01-01", {0}, 1, 1)
        Assert.Equal(1, FindId(rs, "account_number", "1234"))
        ' Creation date (choice 8), sorted by the date the account was entered.
        Assert.Equal(1, FindId(New DBPanelServerDNET.DBStation().AllSubscribers(8, "2099-12-31", "2000-01-01", {0}, 1, 1), "account_number", "1234"))
        Dim page = New DBPanelServerDNET.DBStation().AllSubscribers_Paging(9, "", "", {0}, 1, 1, "", "{ts '2000-01-01 00:00:01'}", "{ts '2099-12-31 23:59:59'}")
        Assert.Contains(page.Tables(0).Select(), Function(r) CStr(r("account_number")).Trim() = "1234")
    End Sub

    ' A receiver group added, renamed and deleted; the first call on a new object opens the database by itself.
    <Fact> Public Sub ReceiverGroup_IsAddedRenamedAndDeleted()
        Dim station As New DBPanelServerDNET.DBStation()
        station.AddNewReceiverGroup("T01001", "5551111")
        Dim id As Integer = FindId(station.ReceiverGroups, "Receiver Group", "T01001")
        Assert.NotEqual(0, id)
        station.UpdateReceiverGroup(id, "T01002", "5552222")
        Assert.Equal(id, FindId(station.ReceiverGroups, "Receiver Group", "T01002"))
        station.DeleteReceiverGroup(id)
        Assert.Equal(0, FindId(station.ReceiverGroups, "Receiver Group", "T01002"))
    End Sub

    ' A computer/IP pair added, renamed (globally, by device name) and deleted.
    <Fact> Public Sub ComputerIP_IsAddedRenamedAndDeleted()
        Dim station As New DBPanelServerDNET.DBStation()
        station.AddNewCompterIP("TESTPC1", "10.1.2.3")
        Dim id As Integer = FindId(station.CompterIPList, "Device", "TESTPC1")
        Assert.NotEqual(0, id)
        station.GloballyRenameComputerIP("TESTPC1", "TESTPC2")
        Assert.Equal(id, FindId(station.CompterIPList, "Device", "TESTPC2"))
        station.DeleteCompterIP(id)
        Assert.Equal(0, FindId(station.CompterIPList, "Device", "TESTPC2"))
    End Sub

    ' One page of the customer grid (stored procedure through System.Data.Odbc): the customers of one receiver group.
    <Fact> Public Sub CustomerGridPage_ListsTheReceiverGroupsCustomers()
        Dim ds As System.Data.DataSet = New DBPanelServerDNET.DBStation().AllSubscribers_Paging(0, "A01001", "", New Integer() {10}, 1, 1, "", Nothing, Nothing)
        Assert.NotEmpty(ds.Tables(0).Select("account_number = '1234'"))
    End Sub

    ' The panel row written from a caller's recordset: values given are stored, unset (Null) ones become NULL.
    <Fact> Public Sub PanelData_WritesThePanelRow()
        Dim subscriber As New DBPanelServerDNET.DBSubscriber()
        Dim rs As New ADODB.Recordset
        rs.Fields.Append("panel_id", ADODB.DataTypeEnum.adInteger)
        rs.Fields.Append("panel_phone", ADODB.DataTypeEnum.adVarChar, 20)
        rs.Fields.Append("last_download", ADODB.DataTypeEnum.adDBTimeStamp)
        rs.Open()
        rs.AddNew(New Object() {"panel_id", "panel_phone"}, New Object() {1, "5559876"})
        subscriber.PanelData(1) = rs
        Assert.Equal("5559876", CStr(subscriber.PanelData(1).Fields("panel_phone").Value))
        rs.Fields("panel_phone").Value = "5551234"
        subscriber.PanelData(1) = rs
    End Sub

    ' Purging all accounts' history older than a date, when the newest header's id is a multiple of 100.
    <Fact> Public Sub PurgeAllAccountHistory_PurgesTheNewestHeader()
        Dim id As Integer = (CInt(Sql("SELECT COALESCE(MAX(change_header_id), 0) FROM panel_changes_header")) \ 100 + 1) * 100
        Sql("INSERT INTO panel_changes_header (change_header_id, panel_id, user_id, date_time) VALUES (" & id & ", 1, 1, '2001-01-01')")
        Call New DBPanelServerDNET.DBHistory().PurgeAllAccountHistory(New Date(2002, 1, 1).ToOADate())
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM panel_changes_header WHERE change_header_id = " & id)))
    End Sub

    ' Writing no non-E2 values (an empty recordset) succeeds.
    <Fact> Public Sub NonE2WriteData_OfNoRowsSucceeds()
        Dim rs As New ADODB.Recordset
        rs.Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
        rs.Open()
        Assert.Equal(-1S, New DBPanelServerDNET.DBNonE2Data().Write_Data(1, rs))
    End Sub

    ' A panel with no stored image reads as no data.
    <Fact> Public Sub E2Image_OfAPanelWithNoRowIsNothing()
        Dim segment As New DBPanelServerDNET.DBe2Segment()
        Assert.Null(segment(999999, "e2_new"))
    End Sub

    ' A copy of an account onto itself (one panel) stops before any write and says why.
    <Fact> Public Sub Copy_OntoTheSamePanelReturnsWhyItStopped()
        Assert.Equal(713, New DBPanelServerDNET.DBSubscriber().Copy(1, 1))
    End Sub

    ' An account moved to an account number that no other account holds.
    <Fact> Public Sub ChangeAccountNumber_ToAFreeNumberStoresIt()
        Dim subscriber As New DBPanelServerDNET.DBSubscriber()
        Assert.Equal(-1S, subscriber.ChangeAccountNumber(2, "5679", "A01001"))
        Assert.Equal(2, subscriber.FindAccountID("A01001", "5679"))
        subscriber.ChangeAccountNumber(2, "5678", "A01001")
    End Sub

    ' A customer search by account number leaves no connection open on the server.
    <Fact> Public Sub AllSubscribers_LeavesNoConnectionOpen()
        Dim station As New DBPanelServerDNET.DBStation()
        Dim before As Object = Sql("SELECT COUNT(*) FROM information_schema.PROCESSLIST")
        Assert.NotNull(station.AllSubscribers(0, "A01001", "", {0}, 1, 1))
        Assert.Equal(before, Sql("SELECT COUNT(*) FROM information_schema.PROCESSLIST"))
    End Sub

    ' A subscriber row given a blank group where the table holds a number: nothing is saved, and the update says so.
    <Fact> Public Sub Update_ThatSavesNothingDoesNotReportSuccess()
        Dim rs As New ADODB.Recordset
        rs.Fields.Append("account_id", ADODB.DataTypeEnum.adInteger)
        rs.Fields.Append("subscriber_status", ADODB.DataTypeEnum.adSmallInt)
        rs.Fields.Append("account_number", ADODB.DataTypeEnum.adVarChar, 10)
        rs.Fields.Append("receiver_group", ADODB.DataTypeEnum.adVarChar, 11)
        rs.Fields.Append("group_id", ADODB.DataTypeEnum.adVarChar, 10)
        rs.Open()
        rs.AddNew(New Object() {"account_id", "subscriber_status", "account_number", "receiver_group", "group_id"}, New Object() {2, 1, "5678", "A01001", ""})
        Dim rc As Short
        ModalForm.Run(Nothing, Sub() rc = New DBPanelServerDNET.DBSubscriber().Update(2, rs), Nothing)
        Assert.Equal(705S, rc)
    End Sub

    ' A page of the customer grid leaves no connection open on the server.
    <Fact> Public Sub AllSubscribersPaging_LeavesNoConnectionOpen()
        Dim station As New DBPanelServerDNET.DBStation()
        Dim before As Object = Sql("SELECT COUNT(*) FROM information_schema.PROCESSLIST")
        Assert.NotNull(station.AllSubscribers_Paging(0, "A01001", "", {0}, 1, 1, "", Nothing, Nothing))
        Assert.Equal(before, Sql("SELECT COUNT(*) FROM information_schema.PROCESSLIST"))
    End Sub

    ' The template list's page, in both its forms (ADO recordset and DataSet), leaves no connection open on the server.
    <Fact> Public Sub AllTemplatesForPaging_LeavesNoConnectionOpen()
        Dim station As New DBPanelServerDNET.DBStation()
        Dim before As Object = Sql("SELECT COUNT(*) FROM information_schema.PROCESSLIST")
        Assert.NotNull(station.AllTemplatesForPaging(4, "", {0}, 1))
        Assert.Equal(before, Sql("SELECT COUNT(*) FROM information_schema.PROCESSLIST"))
        Assert.NotNull(station.AllTemplatesForPaging_pri(4, "", {0}, 1))
        Assert.Equal(before, Sql("SELECT COUNT(*) FROM information_schema.PROCESSLIST"))
    End Sub

    Private Function FindId(ByVal rs As ADODB.Recordset, ByVal column As String, ByVal value As String) As Integer
        Do While rs IsNot Nothing AndAlso Not rs.EOF
            If CStr(rs.Fields(column).Value) = value Then Return CInt(rs.Fields(0).Value)
            rs.MoveNext()
        Loop
        Return 0
    End Function
End Class
