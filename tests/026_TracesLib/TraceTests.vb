
Public Class TraceTests
    ' A traced server call appends its lines to Traces.log in the install's log folder (registry LogPath).
    <Fact> Public Sub ServerCall_AppendsItsTraceLines()
        Dim logFile = IO.Path.Combine(CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Honeywell\COMPASS\Log").GetValue("LogPath")), "Traces.log")
        Dim before = If(IO.File.Exists(logFile), IO.File.ReadAllText(logFile).Length, 0)
        Call New PTDBServerDNET.clsDBProduct().get_DBActiveCompaniesNOParents()
        Assert.Contains(" 0 [" & Process.GetCurrentProcess().Id & "] PTDBServer->clsDBProduct->get_DBActiveCompaniesNOParents: Function Entry", IO.File.ReadAllText(logFile).Substring(before))
    End Sub
End Class
