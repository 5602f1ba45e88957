
' Tools > Define Import Sources: add a source through the name dialog, delete one.
Public Class SourceTests

    Private Shared Sub Definitions(ByVal stepAction As Action(Of Object), Optional ByVal steps As Dictionary(Of String, Action(Of Object)) = Nothing)
        Dim sess = AdminSession()
        ModalForm.Run("FrmImportDefinitions", Sub() Call New ImportSubscriber.clsImportSubscriber().ShowSubscriber(sess), stepAction, steps:=steps)
    End Sub

    <Fact> Public Sub Add_NamesANewSource()
        Dim name = "SRC" & (DateTime.Now.Ticks Mod 100000000).ToString()
        Dim listed As Boolean
        Definitions(Sub(f)
                        f.BtnAdd.PerformClick()
                        listed = f.lstImpSources.FindStringExact(name) >= 0
                    End Sub, New Dictionary(Of String, Action(Of Object)) From {
                        {"FrmAddEdit", Sub(d)
                                           d.TxtDescription.Text = name
                                           d.BtnOK.PerformClick()
                                       End Sub}})
        Assert.True(listed)
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Import_sources WHERE Description = '" & name & "'")))
    End Sub

    <Fact> Public Sub Delete_RemovesTheSourceAndItsFields()
        Dim name = ImportTests.NewSource(0, ",")
        Dim id = CInt(Sql("SELECT Import_Source_ID FROM Import_sources WHERE Description = '" & name & "'"))
        Definitions(Sub(f)
                        f.lstImpSources.SelectedIndex = f.lstImpSources.FindStringExact(name)
                        f.BtnDelete.PerformClick()
                    End Sub)
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Import_sources WHERE Import_Source_ID = " & id)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Import_sources_Fields WHERE Import_source_ID = " & id)))
    End Sub
End Class
