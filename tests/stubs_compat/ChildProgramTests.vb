
' A job that starts another program not in the tree: the stand-in copy under that program's name logs the
' command line it was given.
Public Class ChildProgramTests
    ' The About box's System Information button starts the program whose path the registry names.
    <Fact> Public Sub SystemInformation_StartsTheProgramTheRegistryNames()
        Dim log As String = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        Dim before As Integer = If(IO.File.Exists(log), IO.File.ReadAllLines(log).Length, 0)
        ' On a failure the job shows a message box, so it runs on a thread of its own.
        Dim job As New Threading.Thread(Sub() Reflection.Assembly.Load("ShowAboutBox").GetType("ShowAboutBox.GetVersion", True).GetMethod("StartSysInfo").Invoke(Nothing, Nothing))
        job.IsBackground = True
        job.Start()
        Dim deadline As Date = Date.Now.AddSeconds(20)
        While (Not IO.File.Exists(log) OrElse IO.File.ReadAllLines(log).Length = before) AndAlso Date.Now < deadline
            Threading.Thread.Sleep(200)
        End While
        Dim lines() As String = IO.File.ReadAllLines(log)
        Assert.Equal(before + 1, lines.Length)
        Assert.Matches(vbTab & "msinfo32\.exe" & vbTab & "$", lines(lines.Length - 1))
    End Sub
End Class
