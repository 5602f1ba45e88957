Imports Xunit

' Download32.exe started as the README starts it: the silent login reaches the main window (frmMDI's
' Load runs to its end) and writes the login history row; a wrong password is refused.
Public Class Download32Tests

    Private Shared ReadOnly OutDir As String = IO.Path.Combine(Environment.GetEnvironmentVariable("COMPASS_ROOT"), "out")

    Private Shared Function HistoryRows() As Integer
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            Return CInt(New System.Data.Odbc.OdbcCommand("SELECT COUNT(*) FROM User_Login_Info WHERE User_ID = 1", cn).ExecuteScalar())
        End Using
    End Function

    ' Starts the program, waits (at most 90 s) until the main window has loaded or the program has
    ' ended, stops it, and returns the trace lines it wrote.
    Private Shared Function Run(ByVal args As String) As String
        Dim proc As New Process
        proc.StartInfo = New ProcessStartInfo("mono", "Download32.exe " & args)
        proc.StartInfo.WorkingDirectory = IO.Path.Combine(OutDir, "exe")
        proc.StartInfo.UseShellExecute = False
        proc.Start()
        Dim lines As String = ""
        Dim started As Date = Now
        Do While (Now - started).TotalSeconds < 90
            Dim ended As Boolean = proc.WaitForExit(1000)
            lines = TraceOf(proc.Id)
            If ended Or lines.Contains("MDIForm_Load: Function Exit") Then Exit Do
        Loop
        If Not proc.HasExited Then proc.Kill()
        proc.WaitForExit(10000)
        Return lines
    End Function

    Private Shared Function TraceOf(ByVal pid As Integer) As String
        Dim sb As New System.Text.StringBuilder
        Using fs As New IO.FileStream(IO.Path.Combine(OutDir, "Log", "Traces.log"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Using rd As New IO.StreamReader(fs)
                Do While Not rd.EndOfStream
                    Dim l As String = rd.ReadLine()
                    If l.Contains("[" & pid & "]") Then sb.AppendLine(l)
                Loop
            End Using
        End Using
        Return sb.ToString()
    End Function

    <Fact> Public Sub SilentLogin_ReachesTheMainWindowAndWritesHistory()
        Dim before = HistoryRows()
        Dim trace = Run("/NoLoginScreen=1 /UserName=ADMIN /Password=ADMIN")
        Assert.Contains("MDIForm_Load: Function Exit", trace)
        Assert.DoesNotContain("mdiform_load_Err", trace)
        Assert.Equal(before + 1, HistoryRows())
    End Sub

    <Fact> Public Sub SilentLogin_WrongPasswordIsRefused()
        Dim before = HistoryRows()
        Dim trace = Run("/NoLoginScreen=1 /UserName=ADMIN /Password=WRONG")
        Assert.DoesNotContain("MDIForm_Load", trace)
        Assert.Equal(before, HistoryRows())
    End Sub
End Class
