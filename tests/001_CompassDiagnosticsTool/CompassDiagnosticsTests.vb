
Public Class CompassDiagnosticsTests
    Private Shared ReadOnly TestDir As String = IO.Path.GetDirectoryName(GetType(CompassDiagnosticsTests).Assembly.Location)
    Private Shared ReadOnly ToolExe As String = IO.Path.Combine(TestDir, "../exe/CompassDiagnostics.exe")

    ' The tool runs in its own domain (ClsZip finds the zip library in the entry assembly), collects this machine's
    ' diagnostics into its working folder, zips it into the password-protected archive, opens the archive's folder in
    ' the file browser (the stand-in) and quits.
    <Fact> Public Sub Run_CollectsDiagnosticsIntoArchiveAndOpensFolder()
        Dim childLog = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        Dim before = If(IO.File.Exists(childLog), IO.File.ReadAllLines(childLog).Length, 0)
        Using zip = RunTool()
            Dim lines = Function(name As String) EntryLines(zip, name)
            Assert.Contains("ToolLogs.txt", zip.EntryFileNames)
            Assert.Contains("subscriber", lines("Files/DownloadTables.txt"), StringComparer.OrdinalIgnoreCase)
            Assert.Contains(lines("Files/FileVersionInfo.csv"), Function(l) l.StartsWith("""" & IO.Path.GetFullPath(ToolExe) & """,""0.0.0.0"""))
            Assert.Equal("UserName,Domain,Machine,Administrator,OSVersion", lines("Files/UserInfo.csv")(0))
            Assert.Equal("DisplayName,DisplayVersion,Publisher,InstallDate", lines("Files/AppInfo.csv")(0))
            Dim honeywell = lines("Regfiles/Honeywell.txt")
            Assert.Contains("[HKEY_LOCAL_MACHINE\software\honeywell\compass\connectionstring]", honeywell, StringComparer.OrdinalIgnoreCase)
            Assert.Contains("""FixedOS""=""" & Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Honeywell\COMPASS\ConnectionString", "FixedOS", "") & """", honeywell)
            Assert.Contains("[HKEY_LOCAL_MACHINE\software\odbc\odbc.ini\sqlcompass]", lines("Regfiles/SystemODBC.txt"), StringComparer.OrdinalIgnoreCase)
        End Using
        Assert.False(IO.Directory.Exists(IO.Path.GetTempPath() & "Compass/CompassDiagTool"))
        Assert.Contains(IO.File.ReadAllLines(childLog).Skip(before), Function(l) l.Contains("msinfo32.exe" & vbTab & "/nfo ") AndAlso l.EndsWith("SInfo.NFO"))
        Assert.Contains(IO.File.ReadAllLines(childLog).Skip(before), Function(l) l.EndsWith("explorer.exe" & vbTab & IO.Path.GetTempPath() & "COMPASS_LOG/"))
    End Sub

    ' On a 64-bit machine (a Wow6432Node key) the install path is read from the 32-bit view's key, and the program's
    ' files are listed with their versions.
    <Fact> Public Sub Run_On64BitReadsTheInstallPathUnderWow6432Node()
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\Honeywell\Installation_compass")
            key.SetValue("Path", Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Honeywell\Installation_Compass", "Path", ""))
            key.Flush() ' the tool's domain reads the registry from disk
        End Using
        Try
            Using zip = RunTool()
                Assert.Contains(EntryLines(zip, "Files/FileVersionInfo.csv"), Function(l) l.StartsWith("""" & IO.Path.GetFullPath(ToolExe) & """,""0.0.0.0"""))
            End Using
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Wow6432Node")
        End Try
    End Sub

    ' Runs the tool in its own domain until it quits and opens the archive it wrote.
    Private Shared Function RunTool() As Ionic.Zip.ZipFile
        Dim archive = IO.Path.GetTempPath() & "COMPASS_LOG/CompassLogs.clg"
        IO.File.Delete(archive)
        Dim domain = AppDomain.CreateDomain("CompassDiagnostics", Nothing, New AppDomainSetup With {.ApplicationBase = TestDir})
        domain.DoCallBack(AddressOf CloseMessageBoxes)
        Dim run = New Threading.Thread(Sub() domain.ExecuteAssembly(ToolExe))
        run.Start()
        Assert.True(run.Join(60000), "the tool did not exit")
        AppDomain.Unload(domain)
        Return Ionic.Zip.ZipFile.Read(archive)
    End Function

    ' The lines of a file in the archive, opened with the tool's password.
    Private Shared Function EntryLines(zip As Ionic.Zip.ZipFile, name As String) As String()
        Dim password = Assembly.LoadFrom(ToolExe).GetType("CompassDiagnosticsTool.ClassFiles.ClsCommon").GetProperty("ZipPassword").GetValue(Nothing)
        Return New IO.StreamReader(zip(name).OpenReader(password)).ReadToEnd().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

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
