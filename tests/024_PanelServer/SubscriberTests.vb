
' One account through clsSubscriber as 012/014 use it: added, loaded, edited, exported to a .WDL file and imported back over a later edit.
' Its panel is a large one: 60 feature values of 100 characters and three 12000-byte compressed E2 images.
Public Class SubscriberTests

    <Fact> Public Sub AddLoadEditExportImport_RoundTrip()
        Dim mgr As New SessionServer.clsSessionManager
        Dim sess = mgr.Login(SessionManagerTests.Request(mgr, "ADMIN", "ADMIN"))
        ' The clock ticks mod 10^10, padded to ten digits, give each run a fresh account number.
        ' For example, ticks ending in 1234 give "0000001234".
        Dim acct = (DateTime.Now.Ticks Mod 10000000000).ToString("D10")
        Dim id As Integer

        ' AddNew returns 0 and fills id ByRef with the new account's id.
        Assert.Equal(0, New PanelServer.clsSubscriber().AddNew(sess, 10, "7", acct, id))
        Assert.True(id > 0)

        Dim subscriber As New PanelServer.clsSubscriber
        ' Loads by receiver "7" and account number, with 0 in place of an id.
        Assert.True(subscriber.Load(sess, 0, "7", acct) > 0)
        Assert.Equal(id, CInt(subscriber.GetAccountID))
        Assert.Equal(10, CInt(subscriber.PanelTypeRevID))
        Dim detail = subscriber.Detail()
        detail.Fields("last_name").Value = "SMITH"
        detail.Fields("msg_enable").Value = 1
        ' The é checks that a non-ASCII character survives the export and import.
        detail.Fields("notes").Value = "Caf" & ChrW(233)
        subscriber.Update(detail)
        Assert.Equal("SMITH", CStr(subscriber.Detail().Fields("last_name").Value))
        Dim panel = CInt(Sql("SELECT panel_id FROM subscriber WHERE account_id = " & id))
        ' e2(11999) has 12000 bytes. Random(1) fills them with the same bytes on every run, so the
        ' image compared at the end is fixed.
        Dim e2(11999) As Byte
        Call New Random(1).NextBytes(e2)
        ' The bytes are written as a hex literal into the upload column, and that value is then
        ' copied into the other two E2 columns.
        Sql("UPDATE panel_e2 SET E2_Upload_LongBinary = X'" & BitConverter.ToString(e2).Replace("-", "") & "', E2_DOS_LongBinary = E2_Upload_LongBinary, E2_Current_LongBinary = E2_Upload_LongBinary WHERE panel_id = " & panel)
        ' Sixty rows for feature 900 with indexes 1 to 60, each holding 100 'V' characters.
        Sql("INSERT INTO non_e2_features (panel_id, global_feature_id, feature_index, value) VALUES " & String.Join(", ", Enumerable.Range(1, 60).Select(Function(f) "(" & panel & ", 900, " & f & ", REPEAT('V', 100))")))

        Dim wdl = IO.Path.Combine(IO.Path.GetTempPath(), acct & ".WDL")
        Using answers As New DialogDriver()
            ' The DialogDriver answers any box the export might open. The export is expected to
            ' open none.
            IO.File.WriteAllBytes(wdl, subscriber.ExportFile())
            Assert.Empty(answers.Messages)
        End Using
        detail.Fields("last_name").Value = "JONES"
        subscriber.Update(detail)
        ' Removing the features and the E2 images, and editing the name, leaves the import
        ' responsible for restoring all three.
        Sql("DELETE FROM non_e2_features WHERE panel_id = " & panel)
        Sql("UPDATE panel_e2 SET E2_Upload_LongBinary = NULL, E2_DOS_LongBinary = NULL, E2_Current_LongBinary = NULL WHERE panel_id = " & panel)

        Using answers As New DialogDriver()
            ' The import returns -1 and shows exactly one message.
            Assert.Equal(-1, New PanelServer.clsSubscriber().ImportFile(sess, IO.File.ReadAllBytes(wdl), 1))
            Assert.Single(answers.Messages)
        End Using
        Dim imported As New PanelServer.clsSubscriber
        Assert.True(imported.Load(sess, 0, "7", acct) > 0)
        Assert.Equal(id, CInt(imported.GetAccountID))
        Assert.Equal(10, CInt(imported.PanelTypeRevID))
        Dim back = imported.Detail()
        Assert.Equal("SMITH", CStr(back.Fields("last_name").Value))
        Assert.Equal(1, CInt(back.Fields("msg_enable").Value))
        Assert.Equal("Caf" & ChrW(233), CStr(back.Fields("notes").Value))
        Assert.Equal(60, CInt(Sql("SELECT COUNT(*) FROM non_e2_features WHERE value = REPEAT('V', 100) AND panel_id = " & panel)))
        Assert.Equal(e2, CType(Sql("SELECT E2_DOS_LongBinary FROM panel_e2 WHERE panel_id = " & panel), Byte()))
    End Sub

    ' An import whose subscriber row is refused (its number is also a site's) reports the refusal, not success.
    <Fact> Public Sub ImportFile_RefusedSubscriberWrite_IsNotSuccess()
        Dim mgr As New SessionServer.clsSessionManager
        Dim sess = mgr.Login(SessionManagerTests.Request(mgr, "ADMIN", "ADMIN"))
        Dim acct = (DateTime.Now.Ticks Mod 10000000000).ToString("D10")
        Dim id As Integer
        Assert.Equal(0, New PanelServer.clsSubscriber().AddNew(sess, 10, "7", acct, id))
        Dim subscriber As New PanelServer.clsSubscriber
        ' Loads by id alone, with empty receiver and account values.
        subscriber.Load(sess, id, "", "")
        ' Exported before the site row exists, so the file itself holds a valid subscriber.
        Dim wdl = subscriber.ExportFile()
        ' A site with the same account number is what makes the import refuse the subscriber row.
        Sql("INSERT INTO Site_Details (Site_Name, account_number) VALUES ('7', '" & acct & "')")
        Try
            Using answers As New DialogDriver()
                Assert.Equal(703, New PanelServer.clsSubscriber().ImportFile(sess, wdl, 1))
            End Using
        Finally
            Sql("DELETE FROM ComPiranha_Site WHERE Account_Number = '" & acct & "'")
            Sql("DELETE FROM Site_Details WHERE account_number = '" & acct & "'")
            ' The panel id is read before the subscriber row is deleted, because it is found
            ' through that row.
            Dim panel = CInt(Sql("SELECT panel_id FROM subscriber WHERE account_id = " & id))
            Sql("DELETE FROM subscriber WHERE account_id = " & id)
            Sql("DELETE FROM panel_e2 WHERE panel_id = " & panel)
            Sql("DELETE FROM panel WHERE panel_id = " & panel)
        End Try
    End Sub

    ' A panel's stored E2 image (as get_e2Data reads it) comes back from its compressed form at the panel type's length.
    <Fact> Public Sub StoredE2_IsDecompressedToItsLength()
        Dim image(299) As Byte
        ' A 300-byte image that repeats 0 to 6.
        For i = 0 To 299 : image(i) = CByte(i Mod 7) : Next
        Dim packed() As Byte = Nothing
        Call New CompressUtil32.Comppl32().CompressData(image, packed)
        Dim e2(300) As Byte
        ' With a 301-byte buffer and length 300 the call returns 301; only the first 300 bytes are
        ' compared with the image.
        Assert.Equal(301, New PanelServer.clsPanel().decompress(packed, e2, 300))
        Assert.Equal(image, e2.Take(300).ToArray())
        ' An image stored unpacked (packing made it no shorter) is already at that length.
        Dim raw(300) As Byte
        ' Data passed in unpacked comes back at the requested 300 bytes.
        Assert.Equal(300, New PanelServer.clsPanel().decompress(image, raw, 300))
        Assert.Equal(image, raw.Take(300).ToArray())
    End Sub
End Class
