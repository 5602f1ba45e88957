
Public Class RegisterTests
    Private Shared ReadOnly Compass20 As String = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Honeywell\Installation_Compass").GetValue("Path")) & "Compass20/"

    Private Shared Sub RunRegister()
        Dim exe = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(RegisterTests).Assembly.Location), "../exe/RegisterCompassDLLs.exe")
        Dim domain = AppDomain.CreateDomain("RegisterCompassDLLs")
        domain.ExecuteAssembly(exe)
        AppDomain.Unload(domain)
    End Sub

    ' Each listed library goes to regsvr32 /s, each type library to regtlib and each program starts with //Regserver; none fails, so the log gets no line.
    <Fact> Public Sub Register_RunsEachEntryThroughItsRegistrationProgram()
        Dim childLog = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        Dim before = If(IO.File.Exists(childLog), IO.File.ReadAllLines(childLog).Length, 0)
        IO.File.Delete(Compass20 & "Log/RegisterLog.txt")
        RunRegister()
        Dim started = IO.File.ReadAllLines(childLog).Skip(before).ToList()
        Assert.Contains(started, Function(l) l.Contains("regsvr32.exe" & vbTab & "/s ") And l.EndsWith("Compass.dll"))
        Assert.Contains(started, Function(l) l.Contains("regtlib.exe" & vbTab) And l.EndsWith("Compass.tlb"))
        Assert.Contains(started, Function(l) l.EndsWith("FUtility.exe" & vbTab & "//Regserver"))
        Assert.Equal("", IO.File.ReadAllText(Compass20 & "Log/RegisterLog.txt"))
    End Sub

    ' An entry that cannot be started is logged, and the run stops there.
    <Fact> Public Sub Register_LogsAnEntryThatFails()
        Dim list = Compass20 & "BackUp/DLLs.txt"
        Dim saved = IO.File.ReadAllText(list)
        Try
            IO.File.WriteAllText(list, "NoSuchProgram.exe" & vbCrLf)
            IO.File.Delete(Compass20 & "Log/RegisterLog.txt")
            RunRegister()
            Assert.StartsWith("RegisterCompassDLLs.exe Exception : ", IO.File.ReadAllText(Compass20 & "Log/RegisterLog.txt"))
        Finally
            IO.File.WriteAllText(list, saved)
        End Try
    End Sub
End Class
