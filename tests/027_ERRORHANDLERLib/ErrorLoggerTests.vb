
Public Class ErrorLoggerTests
    ' The Viewer's panel history (VIEW GLOBAL_Renamed.LogHistory, called when jobs, logs or accounts are
    ' deleted) goes through the error logger, which appends it to ErrorLog.txt in the install's log folder.
    <Fact> Public Sub ViewerHistory_IsWrittenToTheErrorLog()
        Dim logFile = IO.Path.Combine(CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Honeywell\COMPASS\Log").GetValue("LogPath")), "ErrorLog.txt")
        Dim before = If(IO.File.Exists(logFile), IO.File.ReadAllText(logFile).Length, 0)
        Dim logHistory = Reflection.Assembly.Load("VIEW").GetType("VIEW.GLOBAL_Renamed").GetMethod("LogHistory")
        Assert.Equal(-1S, logHistory.Invoke(Nothing, New Object() {2383, "----", "Job Deleted", New Integer() {12}, 3, 0}))
        Assert.Contains(" 8 12,3,2383,----,Job Deleted,0" & vbCrLf, IO.File.ReadAllText(logFile).Substring(before))
    End Sub
End Class
