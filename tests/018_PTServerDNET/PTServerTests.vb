
Public Class PTServerTests
    ' The product list: every revision (panel_rev > 0, not NoPanel) of the active companies' panel names, with the exe name.
    <Fact> Public Sub ProductsList_ListsTheActiveRevisions()
        Dim products As New PTServerDNET.clsProducts()
        Dim rs As ADODB.Recordset = products.get_ProductsList(0)
        Dim ids As New List(Of Integer)
        Do While Not rs.EOF
            ids.Add(CInt(rs.Fields("panel_type_rev_id").Value))
            rs.MoveNext()
        Loop
        ids.Sort()
        Assert.Equal(New Integer() {10, 11, 20, 30, 40, 50, 160, 161, 228, 905}, ids.ToArray())
        Assert.Equal("Panel2.exe", products.ExeFileName(20))
    End Sub

    ' A revision's name is found after a lookup that found none.
    <Fact> Public Sub PanelRevText_FindsANameAfterAMiss()
        Dim products As New PTServerDNET.clsProducts()
        Assert.Equal("", products.PanelRevText(999))
        Assert.Equal("Panel Two-Rev 1", products.PanelRevText(20))
    End Sub

    ' All revisions of a revision's panel name, newest first (the default property).
    <Fact> Public Sub PanelTypeAllRevs_GivesTheNameRevisionsNewestFirst()
        Dim products As New PTServerDNET.clsProducts()
        Dim rs As ADODB.Recordset = products(10)
        Assert.Equal(11, CInt(rs.Fields("panel_type_rev_id").Value))
        rs.MoveNext()
        Assert.Equal(10, CInt(rs.Fields("panel_type_rev_id").Value))
    End Sub

    ' A panel type with its features: the revision's name and exe from the fixed DB, its Panel_Features rows and their sizes.
    <Fact> Public Sub PanelType_LoadsTheRevisionAndItsFeatures()
        Dim pt As PTServerDNET.clsPanelType = New PTServerDNET.clsPanelType().get_PanelType(10)
        Assert.Equal("Panel One", pt.panel_name_text)
        Assert.Equal("Panel1.exe", pt.exeName)
        Dim rs As ADODB.Recordset = pt.panelFeatures()
        rs.MoveFirst()
        Dim gfids As New List(Of Integer)
        Do While Not rs.EOF
            gfids.Add(CInt(rs.Fields("global_feature_id").Value))
            rs.MoveNext()
        Loop
        gfids.Sort()
        Assert.Equal(New Integer() {100, 875}, gfids.ToArray())
        Assert.Equal(4S, pt.PF.Size(875))
    End Sub

    ' A feature's description is looked up in the Global table whatever the cache holds.
    <Fact> Public Sub GlobalDescription_ReadsTheGlobalTable()
        Dim features As New PTServerDNET.clsPanelFeatures()
        Assert.Equal("Account Number", features(875))
    End Sub

    ' Feature choices of a revision: the matching Feature_choices row per global feature.
    <Fact> Public Sub FeatureChoices_GiveTheChoicesOfTheFamily()
        Dim rs As ADODB.Recordset = New PTDBServerDNET.clsDBFeatureChoices().get_DBFeatureChoices(10, 1, 1)
        Assert.Equal(392, CInt(rs.Fields("Global_feature_id").Value))
        Assert.Equal("10;11", CStr(rs.Fields("Choices").Value))
    End Sub
End Class
