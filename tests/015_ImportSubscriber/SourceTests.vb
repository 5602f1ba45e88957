
' Tools > Define Import Sources: add a source through the name dialog, delete one.
Public Class SourceTests

    ''' <summary>
    ''' Opens the import-source definitions screen through ShowSubscriber with an admin session and
    ''' runs stepAction on FrmImportDefinitions. Each entry of steps runs on the dialog of that form
    ''' name when it opens. The tests read the returned list as the messages shown during the run.
    ''' </summary>
    Private Shared Function Definitions(ByVal stepAction As Action(Of Object), Optional ByVal steps As Dictionary(Of String, Action(Of Object)) = Nothing, Optional ByVal file As String = Nothing) As List(Of String)
        Dim sess = AdminSession()
        Return ModalForm.Run("FrmImportDefinitions", Sub() Call New ImportSubscriber.clsImportSubscriber().ShowSubscriber(sess), stepAction, filePath:=file, steps:=steps)
    End Function

    <Fact> Public Sub Add_NamesANewSource()
        ' Ticks Mod 100000000 leaves at most eight digits, such as "SRC12345678", so separate runs
        ' rarely reuse a name.
        Dim name = "SRC" & (DateTime.Now.Ticks Mod 100000000).ToString()
        Dim listed As Boolean
        Definitions(Sub(f)
                        f.BtnAdd.PerformClick()
                        ' The list is read inside the step, while the screen is still open, after
                        ' the FrmAddEdit step below has confirmed the new name.
                        listed = f.lstImpSources.FindStringExact(name) >= 0
                    End Sub, New Dictionary(Of String, Action(Of Object)) From {
                        {"FrmAddEdit", Sub(d)
                                           ' This step runs on the FrmAddEdit dialog that BtnAdd
                                           ' opens and gives the new source its description.
                                           d.TxtDescription.Text = name
                                           d.BtnOK.PerformClick()
                                       End Sub}})
        Assert.True(listed)
        ' A count of exactly 1 shows the source was stored once, not zero or several times.
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM Import_sources WHERE Description = '" & name & "'")))
    End Sub

    <Fact> Public Sub Delete_RemovesTheSourceAndItsFields()
        ' NewSource without a MAC address stores four fields with Field_IDs 15, 16, 18 and 2 in
        ' that order.
        Dim name = ImportTests.NewSource(0, ",")
        Dim id = CInt(Sql("SELECT Import_Source_ID FROM Import_sources WHERE Description = '" & name & "'"))
        Definitions(Sub(f)
                        f.lstImpSources.SelectedIndex = f.lstImpSources.FindStringExact(name)
                        f.BtnDelete.PerformClick()
                    End Sub)
        ' Both counts must be zero, so Delete must remove the field rows along with the source
        ' row.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Import_sources WHERE Import_Source_ID = " & id)))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Import_sources_Fields WHERE Import_source_ID = " & id)))
    End Sub

    ' City appended (>|), Down on the first field and Up on the last, then Save: the fields are stored in their new order.
    <Fact> Public Sub Fields_AppendAndMoveUpDown_SavesTheFieldOrder()
        ' The source starts with the four fields 15, 16, 18 and 2; City is appended to make five.
        Dim name = ImportTests.NewSource(0, ",")
        Dim id = CInt(Sql("SELECT Import_Source_ID FROM Import_sources WHERE Description = '" & name & "'"))
        Dim messages = Definitions(Sub(f)
                                       f.lstImpSources.SelectedIndex = f.lstImpSources.FindStringExact(name)
                                       f.LstImportFields.SelectedIndex = f.LstImportFields.FindString("City")
                                       ' The >| button appends City after the last field, giving
                                       ' 15, 16, 18, 2, 6.
                                       f._btnInsert_1.PerformClick()
                                       f.LstSelectedFields.SelectedIndex = 0
                                       ' Button2 moves the first field down, swapping it with the
                                       ' second: 16, 15, 18, 2, 6.
                                       CType(f.Controls.Find("Button2", True)(0), Button).PerformClick()
                                       f.LstSelectedFields.SelectedIndex = 4
                                       ' Button1 moves the last field (index 4) up: 16, 15, 18, 6,
                                       ' 2, which is the order asserted below.
                                       CType(f.Controls.Find("Button1", True)(0), Button).PerformClick()
                                       f.BtnSave.PerformClick()
                                   End Sub)
        ' Reads the Field_ID at each Field_order from 1 to 5 and joins them with commas, so the
        ' saved order can be compared as one string.
        Dim order = String.Join(",", From o In {1, 2, 3, 4, 5} Select Sql("SELECT Field_ID FROM Import_sources_Fields WHERE Import_source_ID = " & id & " AND Field_order = " & o))
        ' The source is dropped before the asserts, so a failed assert still leaves no test source
        ' behind.
        ImportTests.DropSource(name)
        ' An empty list means no message box appeared during the moves or the save.
        Assert.Empty(messages)
        Assert.Equal("16,15,18,6,2", order)
    End Sub

    ' Test: the file's records are shown in the grid, parsed by the source's fields (the first line, a header row, left out).
    <Fact> Public Sub Test_PreviewsTheFileInTheGrid()
        Dim file = IO.Path.Combine(NewFolder("prev"), "prev.txt")
        IO.File.WriteAllLines(file, {"R1,1234,Panel One-Rev 1,SMITH", "R1,1235,Panel One-Rev 1,JONES"})
        ' Pointing the Source Directory entry at the file's own folder makes the file dialog open
        ' where the file is.
        Call New SystemUtilityDNET.clsIniFile().ini_write("Import Subscribers", "Source Directory", IO.Path.GetDirectoryName(file))
        Dim name = ImportTests.NewSource(0, ",")
        Dim rows As New List(Of String)
        Definitions(Sub(f)
                        f.lstImpSources.SelectedIndex = f.lstImpSources.FindStringExact(name)
                        f.BtnTest.PerformClick()
                    End Sub, New Dictionary(Of String, Action(Of Object)) From {
                        {"FrmTestDelimited", Sub(t)
                                                 t.cmdTest.PerformClick()
                                                 For Each r As DataGridViewRow In CType(t.Controls.Find("DataGridView1", True)(0), DataGridView).Rows
                                                     ' DBNull cells become "" so that String.Join gets
                                                     ' strings for every cell of the row.
                                                     rows.Add(String.Join(",", From c As DataGridViewCell In r.Cells Select CStr(If(IsDBNull(c.Value), "", c.Value))))
                                                 Next
                                             End Sub}}, file)
        ImportTests.DropSource(name)
        ' Only the JONES line is expected, because the preview treats the SMITH line as a header
        ' row.
        Assert.Equal({"R1,1235,Panel One-Rev 1,JONES"}, rows)
    End Sub

    ' Help > Info shows the About box.
    <Fact> Public Sub HelpInfo_ShowsTheAboutBox()
        Dim shown As Boolean
        ' The frmAbout step only records that the box opened.
        Definitions(Sub(f) f.mnuHelpInfo.PerformClick(), New Dictionary(Of String, Action(Of Object)) From {{"frmAbout", Sub(a) shown = True}})
        Assert.True(shown)
    End Sub
End Class
