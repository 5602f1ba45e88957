
' Tools > Define Import Sources through clsImportSubscriber.ShowSubscriber (012 frmMDI.ToolsMenu.vb:136): import a file.
Public Class ImportTests

    ' An import source of its own: receiver group, account, panel name, last name (and MAC address); type 0 delimited, 1 fixed length.
    Friend Shared Function NewSource(ByVal fileType As Integer, ByVal delimiter As String, Optional ByVal mac As Boolean = False) As String
        Dim name = "IMP" & (DateTime.Now.Ticks Mod 100000000).ToString()
        Sql("INSERT INTO Import_sources (Description, Default_file_extension, File_type, Delimiters, CR_between_records, Default_receiver_group, Allow_Override_receiver_group) VALUES ('" & name & "', 'txt', " & fileType & ", '" & delimiter & "', 1, '', 1)")
        Dim id = CInt(Sql("SELECT MAX(Import_Source_ID) FROM Import_sources"))
        Dim order = 1
        For Each fld In {"15, 6", "16, 4", "18, 16", "2, 10", "19, 12"}.Take(If(mac, 5, 4))
            Sql("INSERT INTO Import_sources_Fields (Import_source_ID, Field_ID, Field_length, Field_order) VALUES (" & id & ", " & fld & ", " & order & ")")
            order += 1
        Next
        Return name
    End Function

    Friend Shared Sub DropSource(ByVal name As String)
        Sql("DELETE FROM Import_sources_Fields WHERE Import_source_ID IN (SELECT Import_Source_ID FROM Import_sources WHERE Description = '" & name & "')")
        Sql("DELETE FROM Import_sources WHERE Description = '" & name & "'")
    End Sub

    ' Opens the definitions screen, selects the source and presses Import; `importStep` runs on the import form.
    Friend Shared Function Import(ByVal source As String, ByVal file As String, Optional ByVal importStep As Action(Of Object) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim sess = AdminSession()
        ' The form saves the folder upper-cased, as Windows takes it; here the dialog would open on a folder that isn't there.
        Call New SystemUtilityDNET.clsIniFile().ini_write("Import Subscribers", "Source Directory", IO.Path.GetDirectoryName(file))
        Dim steps As New Dictionary(Of String, Action(Of Object)) From {
            {"FrmImportSubscribers", Sub(f)
                                         If importStep IsNot Nothing Then importStep(f)
                                         f.chkIgnoreFirst.Checked = False
                                         f.BtnImport.PerformClick()
                                     End Sub}}
        messages.AddRange(ModalForm.Run("FrmImportDefinitions", Sub() Call New ImportSubscriber.clsImportSubscriber().ShowSubscriber(sess),
                                        Sub(f)
                                            f.lstImpSources.SelectedIndex = f.lstImpSources.FindStringExact(source)
                                            f.BtnImport.PerformClick()
                                        End Sub, filePath:=file, steps:=steps))
        Return messages
    End Function

    Private Shared Function TempFile(ByVal ParamArray lines As String()) As String
        ' In a folder of its own: the file dialog lists the folder, and a crowded one fails to draw under Xvfb.
        Dim path = IO.Path.Combine(NewFolder("imp"), "imp.txt")
        IO.File.WriteAllLines(path, lines)
        Return path
    End Function

    <Fact> Public Sub Import_DelimitedAddsTheSubscribers()
        Dim r = SubscriberToolsTests.Rcvr("I")
        ' The MAC address is kept for the network panel (Panel 565-Rev 1) and cleared for another.
        Import(NewSource(0, ",", True), TempFile(r & ",1234,Panel 565-Rev 1,SMITH,00A0B1C2D3E4", r & ",1235,Panel One-Rev 1,JONES,00A0B1C2D3E5"))
        Assert.Equal(2, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE receiver_group = '" & r & "'")))
        Assert.Equal("JONES", CStr(Sql("SELECT last_name FROM subscriber WHERE receiver_group = '" & r & "' AND account_number = '1235'")))
        Dim mac = "SELECT NetworkDeviceMACAddr FROM panel WHERE panel_id = (SELECT panel_id FROM subscriber WHERE receiver_group = '" & r & "' AND account_number = '"
        Assert.Equal("00A0B1C2D3E4", Sql(mac & "1234')").ToString())
        Assert.Equal("", Sql(mac & "1235')").ToString())
    End Sub

    <Fact> Public Sub Import_FixedLengthAddsTheSubscriber()
        Dim r = SubscriberToolsTests.Rcvr("F")
        Import(NewSource(1, ","), TempFile(r & "1234" & "Panel One-Rev 1".PadRight(16) & "FIXED".PadRight(10)))
        Assert.Equal("FIXED", CStr(Sql("SELECT last_name FROM subscriber WHERE receiver_group = '" & r & "' AND account_number = '1234'")))
    End Sub

    <Fact> Public Sub Import_AgainUpdatesTheSubscriber()
        Dim r = SubscriberToolsTests.Rcvr("U")
        Dim source = NewSource(0, ";")
        Import(source, TempFile(r & ";1234;Panel One-Rev 1;FIRST"))
        Import(source, TempFile(r & ";1234;Panel One-Rev 1;SECOND"))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE receiver_group = '" & r & "'")))
        Assert.Equal("SECOND", CStr(Sql("SELECT last_name FROM subscriber WHERE receiver_group = '" & r & "'")))
    End Sub

    <Fact> Public Sub Import_SkipsARecordWithoutAnAccount()
        Dim r = SubscriberToolsTests.Rcvr("S")
        Dim messages = Import(NewSource(0, ","), TempFile(r & ",,Panel One-Rev 1,NOACCT", r & ",1234,Panel One-Rev 1,GOOD"))
        Assert.Contains(messages, Function(m) m.Contains("Record 1 is ignored") OrElse m.Contains("null Receiver group"))
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE receiver_group = '" & r & "'")))
    End Sub

    ' A revision that the database lacks: the record takes a revision of the panel named before the dash.
    <Fact> Public Sub Import_UnknownRevisionTakesThePanelsRevision()
        Dim r = SubscriberToolsTests.Rcvr("R")
        Import(NewSource(0, ","), TempFile(r & ",1234,Panel One-Rev 9,NINE"))
        Assert.Equal("NINE", CStr(Sql("SELECT last_name FROM subscriber WHERE receiver_group = '" & r & "'")))
    End Sub

    <Fact> Public Sub Import_SpreadsheetAddsTheSubscriber()
        Dim r = SubscriberToolsTests.Rcvr("W")
        ' A spreadsheet source (type 101) reads the tab-separated sheet that the export writes.
        Import(NewSource(101, vbTab), TempFile(String.Join(vbTab, r, "1234", "Panel One-Rev 1", "SHEET")))
        Assert.Equal("SHEET", CStr(Sql("SELECT last_name FROM subscriber WHERE receiver_group = '" & r & "'")))
    End Sub

    ' A quoted field holds the delimiter.
    <Fact> Public Sub Import_QuotedFieldKeepsTheDelimiter()
        Dim r = SubscriberToolsTests.Rcvr("Q")
        Import(NewSource(0, ","), TempFile(r & ",1234,Panel One-Rev 1,""SMITH, JO"""))
        Assert.Equal("SMITH, JO", CStr(Sql("SELECT last_name FROM subscriber WHERE receiver_group = '" & r & "'")))
    End Sub

    <Fact> Public Sub Import_UpdateOnlyLeavesOutNewAccounts()
        Dim r = SubscriberToolsTests.Rcvr("O")
        Dim source = NewSource(0, ",")
        Import(source, TempFile(r & ",1234,Panel One-Rev 1,FIRST"))
        ' Action > Update Only (the file holds no action column, so the menu's choice applies).
        Import(source, TempFile(r & ",1234,Panel One-Rev 1,SECOND", r & ",1235,Panel One-Rev 1,NEW"), Sub(f) f._mnuImportAction_2.PerformClick())
        Assert.Equal("SECOND", CStr(Sql("SELECT last_name FROM subscriber WHERE receiver_group = '" & r & "' AND account_number = '1234'")))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE receiver_group = '" & r & "' AND account_number = '1235'")))
    End Sub

    <Fact> Public Sub Import_AddOnlyLeavesExistingAccounts()
        Dim r = SubscriberToolsTests.Rcvr("A")
        Dim source = NewSource(0, ",")
        Import(source, TempFile(r & ",1234,Panel One-Rev 1,FIRST"))
        Dim messages = Import(source, TempFile(r & ",1234,Panel One-Rev 1,SECOND", r & ",1235,Panel One-Rev 1,NEW"), Sub(f) f._mnuImportAction_1.PerformClick())
        Assert.Equal("FIRST", CStr(Sql("SELECT last_name FROM subscriber WHERE receiver_group = '" & r & "' AND account_number = '1234'")))
        Assert.Equal("NEW", CStr(Sql("SELECT last_name FROM subscriber WHERE receiver_group = '" & r & "' AND account_number = '1235'")))
        Assert.Contains(messages, Function(m) m.Contains("Already existing Accounts have been ignored"))
    End Sub

    ' A Piranha site (Piranha-100) whose update is refused, a subscriber holding its receiver group and account too: the refusal is shown.
    <Fact> Public Sub Import_SiteUpdateRefusedIsShown()
        Dim r = SubscriberToolsTests.Rcvr("P")
        Dim source = NewSource(0, ",")
        Import(source, TempFile(r & ",1234,Piranha-100,FIRST"))
        Dim site = CInt(Sql("SELECT AM_Site_ID FROM Site_Details WHERE Site_Name = '" & r & "'"))
        Sql("INSERT INTO subscriber (receiver_group, account_number, subscriber_status) VALUES ('" & r & "', '1234', 1)")
        Dim messages = Import(source, TempFile(r & ",1234,Piranha-100,SECOND"))
        SubscriberToolsTests.DropSite(site)
        Sql("DELETE FROM subscriber WHERE receiver_group = '" & r & "'")
        ' The refusal's code is shown ahead of Done.
        Assert.Equal(2, messages.Count)
    End Sub
End Class
