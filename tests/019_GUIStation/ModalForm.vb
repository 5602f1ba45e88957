
' Runs a step on the UI thread once the named form is shown by `show` (a modal entry point of the part), then closes
' the form if the step left it open. Message boxes opened meanwhile are answered Yes/OK (No/Cancel when `answerNo`)
' and their texts kept in Messages; a file dialog is given `filePath` (cancelled without one). After 30 s every open
' form is closed, so a test never hangs. A form named in `steps`, opened from the step, gets its own step, once.
Friend Class ModalForm
    Public ReadOnly Messages As New List(Of String)
    Public AnswerNo As Boolean
    Public FilePath As String
    Public Steps As New Dictionary(Of String, Action(Of Object))

    Friend Shared Function Run(ByVal formName As String, ByVal show As Action, ByVal stepAction As Action(Of Object), Optional ByVal answerNo As Boolean = False, Optional ByVal filePath As String = Nothing, Optional ByVal steps As Dictionary(Of String, Action(Of Object)) = Nothing) As List(Of String)
        Dim m As New ModalForm With {.AnswerNo = answerNo, .FilePath = filePath}
        If steps IsNot Nothing Then m.Steps = steps
        m.RunIt(formName, show, stepAction)
        Return m.Messages
    End Function

    Private Sub RunIt(ByVal formName As String, ByVal show As Action, ByVal stepAction As Action(Of Object))
        Dim failure As Exception = Nothing
        Dim started = Date.Now
        Dim done = False
        Using t As New Timer With {.Interval = 150}
            AddHandler t.Tick,
                Sub()
                    If AnswerBox() Then Exit Sub
                    For Each name In Steps.Keys.ToList()
                        Dim g = Application.OpenForms(name)
                        If g IsNot Nothing AndAlso g.Visible Then
                            Dim nested = Steps(name)
                            Steps.Remove(name)
                            g.BeginInvoke(New Action(Sub()
                                                         nested(g)
                                                         If Not g.IsDisposed Then g.Close()
                                                     End Sub))
                        End If
                    Next
                    Dim f = If(formName Is Nothing, Nothing, Application.OpenForms(formName))
                    If Not done AndAlso f IsNot Nothing AndAlso f.Visible Then
                        done = True
                        ' Run after this tick returns: Mono's timer does not tick again while a tick handler runs.
                        f.BeginInvoke(New Action(
                            Sub()
                                Try
                                    stepAction(f)
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                If Not f.IsDisposed Then f.Close()
                            End Sub))
                    ElseIf (Date.Now - started).TotalSeconds > 30 Then
                        For Each o In Application.OpenForms.Cast(Of Form).ToList() : o.Close() : Next
                    End If
                End Sub
            t.Start()
            show()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub

    Private Function AnswerBox() As Boolean
        For Each f As Form In Application.OpenForms
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", flags).GetValue(f)))
                ' Mono's box buttons carry no DialogResult; their click handlers set it and close the box.
                Dim buttons = CType(f.GetType().GetField("msgbox_buttons", flags).GetValue(f), MessageBoxButtons)
                Dim yesNo = buttons = MessageBoxButtons.YesNo OrElse buttons = MessageBoxButtons.YesNoCancel
                Dim handler = If(yesNo, If(AnswerNo, "NoClick", "YesClick"), If(AnswerNo AndAlso buttons <> MessageBoxButtons.OK, "CancelClick", "OkClick"))
                f.GetType().GetMethod(handler, flags).Invoke(f, {Nothing, EventArgs.Empty})
                Return True
            ElseIf f.GetType().Name = "DialogForm" AndAlso f.Visible Then
                ' Mono's file dialog: type the name into its file name box and press its Open/Save button.
                Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
                Dim dlg = f.GetType().GetField("owner", flags).GetValue(f)
                If TypeOf dlg Is FileDialog AndAlso FilePath IsNot Nothing Then
                    CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg), ComboBox).Text = FilePath
                    GetType(FileDialog).GetMethod("OnClickOpenSaveButton", flags).Invoke(dlg, {Nothing, EventArgs.Empty})
                Else
                    f.Close()
                End If
                Return True
            End If
        Next
        Return False
    End Function
End Class

' Shared by the form tests: a session and plain SQL against the seeded database.
Friend Module TestData
    ' A logged-on session of the seeded operator ADMIN.
    Friend Function AdminSession() As SessionServer.clsSession
        Dim mgr As New SessionServer.clsSessionManager
        Return mgr.Login(SessionManagerTests.Request(mgr, "ADMIN", "ADMIN"))
    End Function

    ' A new folder of its own under the temp folder, for a file that a file dialog picks (a crowded folder makes
    ' Mono's dialog fail to draw).
    Friend Function NewFolder(ByVal prefix As String) As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ' Runs the step and returns the text (pdftotext, with the options given) of the PDF that it printed: the default
    ' printer, CUPS' PDF queue (scripts/env.sh), writes it to $PRINTOUT a moment later. "" when none comes in 30 s.
    Friend Function PrintedText(ByVal printStep As Action, Optional ByVal options As String = "") As String
        Dim folder = Environment.GetEnvironmentVariable("PRINTOUT")
        Dim before = IO.Directory.GetFiles(folder, "*.pdf").ToDictionary(Function(f) f, Function(f) IO.File.GetLastWriteTime(f))
        printStep()
        Dim started = Date.Now
        Do
            For Each pdf In IO.Directory.GetFiles(folder, "*.pdf")
                If before.ContainsKey(pdf) AndAlso before(pdf) = IO.File.GetLastWriteTime(pdf) Then Continue For
                Dim p = Process.Start(New ProcessStartInfo("pdftotext", options & " """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim text = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode = 0 Then Return text
            Next
            Threading.Thread.Sleep(500)
        Loop While (Date.Now - started).TotalSeconds < 30
        Return ""
    End Function

    Friend Function Sql(ByVal text As String) As Object
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            Return New System.Data.Odbc.OdbcCommand(text, cn).ExecuteScalar()
        End Using
    End Function
End Module
