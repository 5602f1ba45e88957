
Public Class AboutBoxTests
    Private Shared Function OpenForm(ByVal name As String) As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = name)
    End Function

    Private Shared Function Rows(ByVal f As Form, ByVal list As String) As List(Of String)
        Return CType(f.Controls.Find(list, True)(0), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) String.Join(vbTab, i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToList()
    End Function

    ' Show opens the About box with its header and the product, database, install and operator rows;
    ' in develop mode Show Version lists the install's programs with their versions and exports the list (the save dialog
    ' answered with its Save button).
    <Fact> Public Sub Show_ListsVersionsDatabaseAndOperator()
        Dim about As New ShowAboutBox.clsAboutBox
        about.SetDevelopOption = 1
        about.SetUserName = "admin"
        Dim aboutRows As List(Of String) = Nothing, versionRows As List(Of String) = Nothing
        Dim header As Image = Nothing
        Dim export = IO.Path.Combine(IO.Path.GetTempPath(), "t004versions.xls")
        IO.File.Delete(export)
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   Dim versions = OpenForm("frmVersionInfo")
                                   Dim box = OpenForm("frmAbout")
                                   Dim others = Application.OpenForms.Cast(Of Form)().Where(Function(o) o IsNot versions And o IsNot box).ToList()
                                   If others.Count > 0 Then
                                       others.ForEach(Sub(o) If o.AcceptButton Is Nothing Then o.Close() Else o.AcceptButton.PerformClick())
                                   ElseIf versions IsNot Nothing And versionRows Is Nothing Then
                                       CType(versions.Controls.Find("cmdSort", True)(0), Button).PerformClick()
                                       versionRows = Rows(versions, "lstInfo")
                                       CType(versions.GetType().GetField("cmnSaveSave").GetValue(versions), SaveFileDialog).FileName = export
                                       versions.BeginInvoke(New MethodInvoker(AddressOf CType(versions.Controls.Find("cmdExport", True)(0), Button).PerformClick))
                                   ElseIf versions IsNot Nothing Then
                                       versions.Close()
                                   ElseIf box IsNot Nothing And aboutRows Is Nothing Then
                                       aboutRows = Rows(box, "lstinfo")
                                       header = CType(box.Controls.Find("PictureBox1", True)(0), PictureBox).Image
                                       box.BeginInvoke(New MethodInvoker(AddressOf CType(box.Controls.Find("cmdShowVersion", True)(0), Button).PerformClick))
                                   ElseIf box IsNot Nothing Then
                                       box.Close()
                                   End If
                               End Sub
        timer.Start()
        Assert.Equal(-1S, about.Show())
        timer.Stop()
        Assert.NotNull(header)
        Assert.Contains(aboutRows, Function(r) r.Contains("Database Version") And r.EndsWith("2.0"))
        Assert.Contains(aboutRows, Function(r) r.Contains("SQL Database Name") And r.EndsWith("dbo"))
        Assert.Contains(aboutRows, Function(r) r.Contains("SQL Server Name") And r.EndsWith("127.0.0.1"))
        Assert.Contains(aboutRows, Function(r) r.Contains("Operator Name") And r.EndsWith("ADMIN"))
        Assert.Contains(versionRows, Function(r) r.StartsWith("CompassDiagnostics.exe" & vbTab & "0.0.0.0"))
        Assert.Contains(IO.File.ReadAllLines(export), Function(l) l.StartsWith("CompassDiagnostics.exe" & vbTab & "0.0.0.0" & vbTab))
    End Sub

    ' An export cancelled in the save dialog writes nothing, not even to the file name chosen before.
    <Fact> Public Sub Export_CancelledDialog_WritesNoFile()
        Dim export = IO.Path.Combine(IO.Path.GetTempPath(), "t004cancelled.xls")
        IO.File.Delete(export)
        Using versions As Form = Activator.CreateInstance(GetType(ShowAboutBox.clsAboutBox).Assembly.GetType("ShowAboutBox.frmVersionInfo"), True)
            CType(versions.GetType().GetField("cmnSaveSave").GetValue(versions), SaveFileDialog).FileName = export
            Dim timer As New Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(o) o IsNot versions).ToList().ForEach(Sub(o) o.Close())
            timer.Start()
            versions.Show()
            CType(versions.Controls.Find("cmdExport", True)(0), Button).PerformClick()
            timer.Stop()
        End Using
        Assert.False(IO.File.Exists(export))
    End Sub
End Class
