
' Presses a button of a shown dialog from a test step. A watcher thread answers what the click opens, each once,
' through BeginInvoke on the UI thread (the step runs inside a timer tick that Mono does not repeat meanwhile):
' message boxes get Yes/OK (No/Cancel when answerNo; else their first button) and their texts are returned; a form
' named in `steps` gets its step.
Friend Module Press
    ' Adds the texts of boxes answered to the test's list; a box both answerers saw is kept once.
    Friend Sub Answered(ByVal messages As List(Of String), ByVal texts As List(Of String))
        If messages Is Nothing Then Exit Sub
        For Each t In texts
            If Not messages.Contains(t) Then messages.Add(t)
        Next
    End Sub

    Friend Function Click(ByVal button As Object, Optional ByVal answerNo As Boolean = False, Optional ByVal steps As Dictionary(Of String, Action(Of Object)) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim running = True
        Dim seen As New HashSet(Of Form)
        Dim answer = Sub(f As Form)
                         Dim buttons = f.Controls.OfType(Of Button)().ToList()
                         Dim answers = If(answerNo, {DialogResult.No, DialogResult.Cancel}, {DialogResult.Yes, DialogResult.OK})
                         texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                         f.DialogResult = If(buttons.FirstOrDefault(Function(x) answers.Contains(x.DialogResult)), buttons(0)).DialogResult
                     End Sub
        Dim watcher As New Threading.Thread(
            Sub()
                While running
                    Threading.Thread.Sleep(150)
                    Try
                        ' Only the last form opened, the innermost modal one, is answered.
                        Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                        If f Is Nothing OrElse seen.Contains(f) OrElse Not f.Visible OrElse Not f.IsHandleCreated Then Continue While
                        If f.GetType().Name = "MessageBoxForm" Then
                            If f.Controls.OfType(Of Button)().Any() Then seen.Add(f) : f.BeginInvoke(answer, f)
                        ElseIf steps IsNot Nothing AndAlso steps.ContainsKey(f.Name) Then
                            seen.Add(f) : f.BeginInvoke(steps(f.Name), CObj(f))
                        End If
                    Catch ex As Exception
                    End Try
                End While
            End Sub) With {.IsBackground = True}
        watcher.Start()
        CType(button, Button).PerformClick()
        running = False
        watcher.Join()
        Return texts
    End Function
End Module
