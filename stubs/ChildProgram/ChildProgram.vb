' Stands in for the child programs that the code starts and that are not in the tree (modem setup, firmware
' utility, schedulers, comm servers, event viewer, per-panel programs ...); install.sh places a copy under
' each of their names. It appends one line to the log file that the environment variable CHILD_PROGRAM_LOG
' names (by default ChildProgram.log in the temp folder): the time, the name it was started as and the
' arguments it was given, tab-separated; then it exits with 0.

Module ChildProgram
    Function Main(ByVal args() As String) As Integer
        Dim log As String = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        If String.IsNullOrEmpty(log) Then log = Path.Combine(Path.GetTempPath(), "ChildProgram.log")
        Dim quoted As New List(Of String)
        For Each arg As String In args
            quoted.Add(If(arg = "" OrElse arg.Contains(" "), """" & arg & """", arg))
        Next
        Dim name As String = Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location)
        File.AppendAllText(log, Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & vbTab & name & vbTab & String.Join(" ", quoted) & Environment.NewLine)
        Return 0
    End Function
End Module
