
Public Class CompassDiagnosticsTests
    ' The tool runs in its own domain (ClsZip finds the zip library in the entry assembly), zips its working folder
    ' into the password-protected archive, opens the archive's folder in the file browser (the stand-in) and quits.
    <Fact> Public Sub Run_ZipsToolFilesIntoArchiveAndOpensFolder()
        Dim archive = IO.Path.GetTempPath() & "COMPASS_LOG/CompassLogs.clg"
        IO.File.Delete(archive)
        Dim childLog = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        Dim before = If(IO.File.Exists(childLog), IO.File.ReadAllLines(childLog).Length, 0)
        Dim testDir = IO.Path.GetDirectoryName(GetType(CompassDiagnosticsTests).Assembly.Location)
        Dim domain = AppDomain.CreateDomain("CompassDiagnostics", Nothing, New AppDomainSetup With {.ApplicationBase = testDir})
        domain.DoCallBack(AddressOf CloseMessageBoxes)
        Dim run = New Threading.Thread(Sub() domain.ExecuteAssembly(IO.Path.Combine(testDir, "../exe/CompassDiagnostics.exe")))
        run.Start()
        Assert.True(run.Join(60000), "the tool did not exit")
        AppDomain.Unload(domain)
        Using zip = IO.Compression.ZipFile.OpenRead(archive)
            Assert.Contains("ToolLogs.txt", zip.Entries.Select(Function(e) e.FullName))
        End Using
        Assert.False(IO.Directory.Exists(IO.Path.GetTempPath() & "Compass/CompassDiagTool"))
        Assert.Contains(IO.File.ReadAllLines(childLog).Skip(before), Function(l) l.EndsWith("explorer.exe" & vbTab & IO.Path.GetTempPath() & "COMPASS_LOG/"))
    End Sub

    ' Runs in the tool's domain: answers its message box as a user would.
    Private Shared Sub CloseMessageBoxes()
        Dim t = New Threading.Thread(Sub()
                                         Do
                                             Threading.Thread.Sleep(300)
                                             For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                                 If f.GetType().Name = "MessageBoxForm" Then f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                             Next
                                         Loop
                                     End Sub)
        t.IsBackground = True
        t.Start()
    End Sub
End Class
