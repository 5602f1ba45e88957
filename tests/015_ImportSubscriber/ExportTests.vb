
' Tools > Export Subscribers (012 frmMDI.ToolsMenu.vb:292 -> clsImportSubscriber.ShowExportSubscribers): the customers of the
' customer screen are written to the file chosen, in the format of the source picked on the definitions screen.
Public Class ExportTests

    ' Runs the export from the main window with the source `source` and returns the file's lines.
    Private Shared Function Export(ByVal source As String, Optional ByVal messages As List(Of String) = Nothing) As String()
        Dim file = IO.Path.Combine(NewFolder("exp"), "exp.txt")
        Dim steps As New Dictionary(Of String, Action(Of Object)) From {
            {"FrmImportDefinitions", Sub(f)
                                         f.lstImpSources.SelectedIndex = f.lstImpSources.FindStringExact(source)
                                         f.BtnImport.PerformClick()
                                     End Sub}}
        Dim msgs = MdiTests.RunMdi(Sub(m)
                                       MdiTests.Click(m, "toolbarCustomer")
                                       MdiTests.Click(m, "mnuToolsExportSubscribers")
                                   End Sub, steps, filePath:=file)
        If messages IsNot Nothing Then messages.AddRange(msgs)
        ImportTests.DropSource(source)
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), {})
    End Function

    <Fact> Public Sub Export_DelimitedWritesTheCustomers()
        Dim messages As New List(Of String)
        Dim lines = Export(ImportTests.NewSource(0, ","), messages)
        Assert.Contains("Subscribers are exported", messages)
        Assert.Equal("Receiver_Group,account_number,Panel_name,last_name", lines(0))
        Assert.Contains("A01001,1234,Panel One-Rev 1,Smith", lines)
    End Sub

    ' Every column is cut or padded to its own field length (6, 4, 16, 10), not to the last one's.
    <Fact> Public Sub Export_FixedLengthPadsEachColumnToItsLength()
        Dim lines = Export(ImportTests.NewSource(1, ","))
        Assert.Equal("Receiv" & "acco" & "Panel_name".PadRight(16) & "last_name ", lines(0))
        Assert.Contains("A01001" & "1234" & "Panel One-Rev 1".PadRight(16) & "Smith".PadRight(10), lines)
    End Sub

    ' A column of no width (here -1, which the screen lets through; 0 it refuses) ahead of the panel column is left out,
    ' and the panel name still goes in the panel column.
    <Fact> Public Sub Export_FixedLengthSkipsAColumnOfNoWidthBeforeThePanel()
        Dim source = ImportTests.NewSource(1, ",")
        Sql("UPDATE Import_sources_Fields SET Field_length = -1 WHERE Field_ID = 16 AND Import_source_ID = (SELECT Import_Source_ID FROM Import_sources WHERE Description = '" & source & "')")
        Assert.Contains("A01001" & "Panel One-Rev 1".PadRight(16) & "Smith".PadRight(10), Export(source))
    End Sub

    <Fact> Public Sub Export_SpreadsheetWritesTabSeparatedColumns()
        Dim lines = Export(ImportTests.NewSource(101, vbTab))
        Assert.Equal(String.Join(vbTab, "Receiver_Group", "account_number", "Panel_name", "last_name"), lines(0))
        Assert.Contains(String.Join(vbTab, "A01001", "5678", "Panel Two-Rev 1", "Jones"), lines)
    End Sub

    ' A product list as 012 passes it: panel type revision and the panel name shown for it.
    Private Shared Function Products(ByVal ParamArray rows As Object()()) As ADODB.Recordset
        Dim prods As New ADODB.Recordset
        prods.Fields.Append("panel_type_rev_id", ADODB.DataTypeEnum.adInteger)
        prods.Fields.Append("panel_name_used", ADODB.DataTypeEnum.adVarChar, 50)
        prods.Open()
        For Each p In rows : prods.AddNew({"panel_type_rev_id", "panel_name_used"}, p) : Next
        Return prods
    End Function

    ' Exports the accounts `ids` through the part's entry point as 012 calls it.
    Private Shared Function ExportIds(ByVal source As String, ByVal ids As Integer(), ByVal isPAC As Boolean, ByVal prods As ADODB.Recordset) As String()
        Dim file = IO.Path.Combine(NewFolder("exp"), "exp.txt")
        Dim subs As New ADODB.Recordset
        subs.Fields.Append("account_id", ADODB.DataTypeEnum.adInteger)
        subs.Open()
        For Each id In ids : subs.AddNew({"account_id"}, {id}) : Next
        Dim sess = AdminSession()
        ModalForm.Run("FrmImportDefinitions", Sub() Call New ImportSubscriber.clsImportSubscriber().ShowExportSubscribers(sess, prods, subs, 0, isPAC),
                      Sub(f)
                          f.lstImpSources.SelectedIndex = f.lstImpSources.FindStringExact(source)
                          f.BtnImport.PerformClick()
                      End Sub, filePath:=file)
        ImportTests.DropSource(source)
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), {})
    End Function

    ' 012 passes its one product list to every export: closing the export screen leaves it open for the next.
    <Fact> Public Sub Export_LeavesTheCallersProductListOpen()
        Dim prods = Products({10, "Panel One-Rev 1"})
        ExportIds(ImportTests.NewSource(0, ","), {1}, False, prods)
        Assert.Equal(1, prods.State)
    End Sub

    ' A PAC export names the columns as the PAC screens do.
    <Fact> Public Sub Export_PACRenamesTheHeader()
        Dim lines = ExportIds(ImportTests.NewSource(0, ","), {1}, True, Products({10, "Panel One-Rev 1"}))
        Assert.Equal({"Receiver_Group,account_number,Panel_name,Owner Name", "A01001,1234,Panel One-Rev 1,Smith"}, lines)
    End Sub

    ' A customer with no notes gets an empty notes column, not the value of the column before it.
    <Fact> Public Sub Export_NullNotesStayEmpty()
        Dim source = ImportTests.NewSource(0, ",")
        Sql("INSERT INTO Import_sources_Fields (Import_source_ID, Field_ID, Field_length, Field_order) SELECT Import_Source_ID, 12, 20, 5 FROM Import_sources WHERE Description = '" & source & "'")
        Dim lines = ExportIds(source, {1}, False, Products({10, "Panel One-Rev 1"}))
        Assert.Equal({"Receiver_Group,account_number,Panel_name,last_name,notes", "A01001,1234,Panel One-Rev 1,Smith,"}, lines)
    End Sub

    ' The site's query names Account_Number of two tables (refused), so these sources hold no account column.
    Private Shared Function SourceWithoutAccount() As String
        Dim source = ImportTests.NewSource(0, ",")
        Sql("DELETE FROM Import_sources_Fields WHERE Field_ID = 16 AND Import_source_ID = (SELECT Import_Source_ID FROM Import_sources WHERE Description = '" & source & "')")
        Return source
    End Function

    ' A Piranha site (panel 905) is written from Site_Details after the subscribers, with its panel's name; alone too.
    <Fact> Public Sub Export_PiranhaSiteFollowsTheSubscribers()
        Dim site = 900000 + CInt(DateTime.Now.Ticks Mod 1000)
        Sql("INSERT INTO Site_Details (AM_Site_ID, account_number, Site_Name, Contact_Name, Panel_Family, Panel_Model, Panel_Version, Record_Deleted) VALUES (" & site & ", '4321', 'SITE1', 'PIRANHA', '14', '96', '100', 0)")
        Sql("INSERT INTO Site_User_Fields (AM_Site_ID) VALUES (" & site & ")")
        Try
            Dim prods = Products({10, "Panel One-Rev 1"}, {905, "Piranha-100"})
            Assert.Equal({"Receiver_Group,Panel_name,last_name", "A01001,Panel One-Rev 1,Smith", "SITE1,Piranha-100,"}, ExportIds(SourceWithoutAccount(), {1, site}, False, prods.Clone()))
            Assert.Equal({"Receiver_Group,Panel_name,last_name", "SITE1,Piranha-100,"}, ExportIds(SourceWithoutAccount(), {site}, False, prods))
        Finally
            SubscriberToolsTests.DropSite(site)
        End Try
    End Sub
End Class
