Imports System.Reflection
Imports System.Windows.Forms

' Runs a step on the UI thread once the named form is shown by `show` (a modal entry point of the part), then closes
' the form if the step left it open. Message boxes opened meanwhile are answered Yes/OK (No/Cancel when `answerNo`)
' and their texts kept in Messages. After 30 s every open form is closed, so a test never hangs.
Friend Class ModalForm
    Public ReadOnly Messages As New List(Of String)
    Public AnswerNo As Boolean

    Friend Shared Function Run(ByVal formName As String, ByVal show As Action, ByVal stepAction As Action(Of Object), Optional ByVal answerNo As Boolean = False) As List(Of String)
        Dim m As New ModalForm With {.AnswerNo = answerNo}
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
                    Dim f = If(formName Is Nothing, Nothing, Application.OpenForms(formName))
                    If Not done AndAlso f IsNot Nothing AndAlso f.Visible Then
                        done = True
                        Try
                            stepAction(f)
                        Catch ex As Exception
                            failure = ex
                        End Try
                        If Not f.IsDisposed Then f.Close()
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
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim answers = If(AnswerNo, {DialogResult.No, DialogResult.Cancel}, {DialogResult.Yes, DialogResult.OK})
                Dim b = f.Controls.OfType(Of Button)().FirstOrDefault(Function(x) answers.Contains(x.DialogResult))
                ' Setting the result ends the modal box; Close would turn it into Cancel under Mono.
                If b IsNot Nothing Then f.DialogResult = b.DialogResult Else f.Close()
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

    Friend Function Sql(ByVal text As String) As Object
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            Return New System.Data.Odbc.OdbcCommand(text, cn).ExecuteScalar()
        End Using
    End Function
End Module
