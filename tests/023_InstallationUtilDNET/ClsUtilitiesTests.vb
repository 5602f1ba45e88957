
Public Class ClsUtilitiesTests
    ' The script runs line by line on the fixed database; a failing line and a line that touches no row are logged, the rest are not.
    <Fact> Public Sub ExecuteSQLFile_LogsOnlyTheFailingLines()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "t023")
        IO.Directory.CreateDirectory(dir)
        Dim script = IO.Path.Combine(dir, "script.sql"), log = IO.Path.Combine(dir, "script.log")
        IO.File.Delete(log)
        IO.File.WriteAllLines(script, {"CREATE TEMPORARY TABLE t023 (id INT)", "INSERT INTO t023 VALUES (1)", "// INSERT INTO skipped VALUES (1)", "INSERT INTO t023_missing VALUES (1)"})
        Assert.Equal(0, New InstallationUtilDNET.ClsUtilities().ExecuteSQLFile_InF2K_DNET(script, log))
        Dim text = IO.File.ReadAllText(log)
        Assert.Contains("Fail to Execute: INSERT INTO t023_missing VALUES (1); Error:", text)
        Assert.Contains("Fail to Execute: CREATE TEMPORARY TABLE t023 (id INT)", text)
        Assert.DoesNotContain("INSERT INTO t023 VALUES", text)
        Assert.DoesNotContain("skipped", text)
    End Sub
End Class
