
''' <summary>
''' Drives the About box and its version list by polling open forms from a WinForms timer while the
''' modal call blocks, then checks what was captured once that call returns. OpenForm finds an open
''' form by name and Rows flattens a ListView into tab-joined lines, and the tick handler uses both
''' to decide its next step. The System Information test moves the MSINFO path from one registry key
''' to another and puts it back in a Finally block whatever the outcome. The last test dismisses the
''' export's save dialog and checks that no file appears.
''' </summary>
Public Class AboutBoxTests
    Private Shared Function OpenForm(ByVal name As String) As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = name)
    End Function

    ''' <summary>
    ''' Takes the first control of that name anywhere in the form's tree and joins each item's
    ''' sub-item texts with tabs, so a row such as "Database Version", "2.0" becomes one string that
    ''' Contains and EndsWith can test.
    ''' </summary>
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
        ' The timer ticks on the UI thread, so it keeps firing while Show runs its modal loop.
        ' Each tick takes one step in priority order: answer any third form, then handle the
        ' version list, then the About box.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   Dim versions = OpenForm("frmVersionInfo")
                                   Dim box = OpenForm("frmAbout")
                                   Dim others = Application.OpenForms.Cast(Of Form)().Where(Function(o) o IsNot versions And o IsNot box).ToList()
                                   If others.Count > 0 Then
                                       ' A form with an AcceptButton, such as the save dialog, is
                                       ' answered with it (Save); any other form, such as a
                                       ' message box, is closed.
                                       others.ForEach(Sub(o) If o.AcceptButton Is Nothing Then o.Close() Else o.AcceptButton.PerformClick())
                                   ElseIf versions IsNot Nothing And versionRows Is Nothing Then
                                       ' The version list is seen for the first time: its rows are
                                       ' captured after sorting and the export path is set on the
                                       ' form's save dialog before Export is pressed.
                                       CType(versions.Controls.Find("cmdSort", True)(0), Button).PerformClick()
                                       versionRows = Rows(versions, "lstInfo")
                                       CType(versions.GetType().GetField("cmnSaveSave").GetValue(versions), SaveFileDialog).FileName = export
                                       ' BeginInvoke lets this tick return before Export opens its
                                       ' save dialog, so a later tick can answer the dialog
                                       ' through the first branch.
                                       versions.BeginInvoke(New MethodInvoker(AddressOf CType(versions.Controls.Find("cmdExport", True)(0), Button).PerformClick))
                                   ElseIf versions IsNot Nothing Then
                                       ' Rows are already captured, so the list is closed and
                                       ' control goes back to the About box.
                                       versions.Close()
                                   ElseIf box IsNot Nothing And aboutRows Is Nothing Then
                                       aboutRows = Rows(box, "lstinfo")
                                       header = CType(box.Controls.Find("PictureBox1", True)(0), PictureBox).Image
                                       ' Show Version is posted rather than clicked here, because
                                       ' it opens the version list modally and would hold this
                                       ' tick.
                                       box.BeginInvoke(New MethodInvoker(AddressOf CType(box.Controls.Find("cmdShowVersion", True)(0), Button).PerformClick))
                                   ElseIf box IsNot Nothing Then
                                       ' Both row sets are captured, so closing the box ends Show.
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
        ' SetUserName was "admin", yet the row ends in "ADMIN".
        Assert.Contains(aboutRows, Function(r) r.Contains("Operator Name") And r.EndsWith("ADMIN"))
        Assert.Contains(versionRows, Function(r) r.StartsWith("CompassDiagnostics.exe" & vbTab & "0.0.0.0"))
        Assert.Contains(IO.File.ReadAllLines(export), Function(l) l.StartsWith("CompassDiagnostics.exe" & vbTab & "0.0.0.0" & vbTab))
    End Sub

    ' System Information on a machine without the MSINFO program key starts the program that the Shared Tools Location
    ' key names.
    <Fact> Public Sub SystemInformation_WithoutTheProgramKey_StartsTheLocationKeysProgram()
        Dim log = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        ' Lines already in the child-program log are counted so that only the line this job adds
        ' is looked for.
        Dim before = If(IO.File.Exists(log), IO.File.ReadAllLines(log).Length, 0)
        Dim hklm = Microsoft.Win32.Registry.LocalMachine
        Dim program = CStr(hklm.OpenSubKey("SOFTWARE\Microsoft\Shared Tools\MSINFO").GetValue("PATH"))
        hklm.DeleteSubKey("SOFTWARE\Microsoft\Shared Tools\MSINFO")
        hklm.CreateSubKey("SOFTWARE\Microsoft\Shared Tools Location").SetValue("MSINFO", program)
        Try
            ' On a failure the job shows a message box, so it runs on a thread of its own.
            Dim job As New Threading.Thread(Sub() GetType(ShowAboutBox.clsAboutBox).Assembly.GetType("ShowAboutBox.GetVersion", True).GetMethod("StartSysInfo").Invoke(Nothing, Nothing)) With {.IsBackground = True}
            job.Start()
            ' The job runs on its own thread, so the log is polled for up to 20 seconds for the
            ' new line.
            Dim deadline = Date.Now.AddSeconds(20)
            While (Not IO.File.Exists(log) OrElse IO.File.ReadAllLines(log).Length = before) AndAlso Date.Now < deadline
                Threading.Thread.Sleep(200)
            End While
        Finally
            ' The original MSINFO key and its PATH are put back even when the wait or the job
            ' fails, so later tests see the usual keys.
            hklm.DeleteSubKeyTree("SOFTWARE\Microsoft\Shared Tools Location")
            hklm.CreateSubKey("SOFTWARE\Microsoft\Shared Tools\MSINFO").SetValue("PATH", program)
        End Try
        ' Exactly one program start is expected.
        Assert.Equal(before + 1, IO.File.ReadAllLines(log).Length)
    End Sub

    ' An export cancelled in the save dialog writes nothing, not even to the file name chosen before.
    <Fact> Public Sub Export_CancelledDialog_WritesNoFile()
        Dim export = IO.Path.Combine(IO.Path.GetTempPath(), "t004cancelled.xls")
        IO.File.Delete(export)
        ' Passing True lets Activator use a non-public constructor of the form.
        Using versions As Form = Activator.CreateInstance(GetType(ShowAboutBox.clsAboutBox).Assembly.GetType("ShowAboutBox.frmVersionInfo"), True)
            CType(versions.GetType().GetField("cmnSaveSave").GetValue(versions), SaveFileDialog).FileName = export
            Dim timer As New Timer With {.Interval = 300}
            ' Every other open form is closed rather than accepted, so the save dialog ends
            ' without Save.
            AddHandler timer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(o) o IsNot versions).ToList().ForEach(Sub(o) o.Close())
            timer.Start()
            versions.Show()
            ' The click runs the export synchronously; the timer keeps ticking inside the dialog's
            ' modal loop and closes it.
            CType(versions.Controls.Find("cmdExport", True)(0), Button).PerformClick()
            timer.Stop()
        End Using
        Assert.False(IO.File.Exists(export))
    End Sub
End Class
