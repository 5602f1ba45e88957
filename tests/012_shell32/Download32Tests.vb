
' Download32.exe started as the README starts it, with the silent login: the operator reaches the main
' window (frmMDI's Load runs to its end); a wrong password is refused. (The dialog login and its
' history row are covered by tests/007_LOGIN.)
Public Class Download32Tests

    Private Shared ReadOnly OutDir As String = IO.Path.Combine(Environment.GetEnvironmentVariable("COMPASS_ROOT"), "out")

    ' Login history rows of the seeded operator written since t.
    Private Shared Function HistoryRowsSince(ByVal t As Date) As Integer
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            Dim cmd As New System.Data.Odbc.OdbcCommand("SELECT COUNT(*) FROM User_Login_Info WHERE User_ID = 1 AND Login_DateTime >= ?", cn)
            cmd.Parameters.Add("@t", System.Data.Odbc.OdbcType.DateTime).Value = t.AddSeconds(-1)
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    ' Starts the program, waits (at most 90 s) until the main window has loaded or the program has
    ' ended, stops it, and returns the trace lines it wrote.
    Private Shared Function Run(ByVal args As String) As String
        Dim start As Long = New IO.FileInfo(TracePath).Length
        Dim proc As New Process
        proc.StartInfo = New ProcessStartInfo("mono", "Download32.exe " & args)
        proc.StartInfo.WorkingDirectory = IO.Path.Combine(OutDir, "exe")
        proc.StartInfo.UseShellExecute = False
        proc.Start()
        Dim lines As String = ""
        Dim started As Date = Now
        Do While (Now - started).TotalSeconds < 90
            Dim ended As Boolean = proc.WaitForExit(1000)
            lines = TraceOf(proc.Id, start)
            If ended Or lines.Contains("MDIForm_Load: Function Exit") Then Exit Do
        Loop
        If Not proc.HasExited Then proc.Kill()
        proc.WaitForExit(10000)
        Return lines
    End Function

    Private Shared ReadOnly TracePath As String = IO.Path.Combine(OutDir, "Log", "Traces.log")

    ' The lines of the trace file written by process pid since offset start.
    Private Shared Function TraceOf(ByVal pid As Integer, ByVal start As Long) As String
        Dim sb As New System.Text.StringBuilder
        Using fs As New IO.FileStream(TracePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            fs.Seek(start, IO.SeekOrigin.Begin)
            Using rd As New IO.StreamReader(fs)
                Do While Not rd.EndOfStream
                    Dim l As String = rd.ReadLine()
                    If l.Contains("[" & pid & "]") Then sb.AppendLine(l)
                Loop
            End Using
        End Using
        Return sb.ToString()
    End Function

    <Fact> Public Sub SilentLogin_ReachesTheMainWindow()
        Dim trace = Run("/NoLoginScreen=1 /UserName=ADMIN /Password=ADMIN")
        Assert.Contains("Validate rc =True", trace)
        Assert.Contains("MDIForm_Load: get_security_access", trace)
        Assert.Contains("MDIForm_Load: Function Exit", trace)
        Assert.DoesNotContain("mdiform_load_Err", trace)
    End Sub

    <Fact> Public Sub SilentLogin_WrongPasswordIsRefused()
        Dim t = Now
        Dim trace = Run("/NoLoginScreen=1 /UserName=ADMIN /Password=WRONG")
        Assert.Contains("Validate rc =False", trace)
        Assert.DoesNotContain("MDIForm_Load", trace)
        Assert.Equal(0, HistoryRowsSince(t))
    End Sub
End Class
