
' One account through clsSubscriber as 012/014 use it: added, loaded, edited, exported to a .WDL file and imported back over a later edit.
Public Class SubscriberTests

    <Fact> Public Sub AddLoadEditExportImport_RoundTrip()
        Dim mgr As New SessionServer.clsSessionManager
        Dim sess = mgr.Login(SessionManagerTests.Request(mgr, "ADMIN", "ADMIN"))
        Dim acct = (DateTime.Now.Ticks Mod 10000000000).ToString("D10")
        Dim id As Integer

        Assert.Equal(0, New PanelServer.clsSubscriber().AddNew(sess, 10, "7", acct, id))
        Assert.True(id > 0)

        Dim subscriber As New PanelServer.clsSubscriber
        Assert.True(subscriber.Load(sess, 0, "7", acct) > 0)
        Assert.Equal(id, CInt(subscriber.GetAccountID))
        Assert.Equal(10, CInt(subscriber.PanelTypeRevID))
        Dim detail = subscriber.Detail()
        detail.Fields("last_name").Value = "SMITH"
        subscriber.Update(detail)
        Assert.Equal("SMITH", CStr(subscriber.Detail().Fields("last_name").Value))

        Dim wdl = IO.Path.Combine(IO.Path.GetTempPath(), acct & ".WDL")
        IO.File.WriteAllBytes(wdl, subscriber.ExportFile())
        detail.Fields("last_name").Value = "JONES"
        subscriber.Update(detail)

        Using answers As New DialogDriver()
            Assert.Equal(-1, New PanelServer.clsSubscriber().ImportFile(sess, IO.File.ReadAllBytes(wdl), 1))
            Assert.Single(answers.Messages)
        End Using
        Dim imported As New PanelServer.clsSubscriber
        Assert.True(imported.Load(sess, 0, "7", acct) > 0)
        Assert.Equal(id, CInt(imported.GetAccountID))
        Assert.Equal(10, CInt(imported.PanelTypeRevID))
        Assert.Equal("SMITH", CStr(imported.Detail().Fields("last_name").Value))
    End Sub

    ' A panel's stored E2 image (as get_e2Data reads it) comes back from its compressed form at the panel type's length.
    <Fact> Public Sub StoredE2_IsDecompressedToItsLength()
        Dim image(299) As Byte
        For i = 0 To 299 : image(i) = CByte(i Mod 7) : Next
        Dim packed() As Byte = Nothing
        Call New CompressUtil32.Comppl32().CompressData(image, packed)
        Dim e2(300) As Byte
        Assert.Equal(301, New PanelServer.clsPanel().decompress(packed, e2, 300))
        Assert.Equal(image, e2.Take(300).ToArray())
        ' An image stored unpacked (packing made it no shorter) is already at that length.
        Dim raw(300) As Byte
        Assert.Equal(300, New PanelServer.clsPanel().decompress(image, raw, 300))
        Assert.Equal(image, raw.Take(300).ToArray())
    End Sub
End Class
