
' Presses a button of a shown dialog from a test step. A watcher thread answers what the click opens, each once,
' through BeginInvoke on the UI thread (the step runs inside a timer tick that Mono does not repeat meanwhile):
' message boxes get Yes/OK (No/Cancel when answerNo; else their first button) and their texts are returned; a form
' named in `steps` gets its step; a file dialog gets the path `file` and Open/Save.
Friend Module Press
    ' Adds the texts of boxes answered to the test's list; a box both answerers saw is kept once.
    Friend Sub Answered(ByVal messages As List(Of String), ByVal texts As List(Of String))
        If messages Is Nothing Then Exit Sub
        For Each t In texts
            If Not messages.Contains(t) Then messages.Add(t)
        Next
    End Sub

    Friend Function Click(ByVal button As Object, Optional ByVal answerNo As Boolean = False, Optional ByVal steps As Dictionary(Of String, Action(Of Object)) = Nothing, Optional ByVal file As String = Nothing, Optional ByVal untilFile As Boolean = False) As List(Of String)
        Dim texts As New List(Of String)
        Dim running = True
        Dim seen As New HashSet(Of Form)
        Dim answer = Sub(f As Form)
                         Dim buttons = f.Controls.OfType(Of Button)().ToList()
                         Dim answers = If(answerNo, {DialogResult.No, DialogResult.Cancel}, {DialogResult.Yes, DialogResult.OK})
                         texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                         f.DialogResult = If(buttons.FirstOrDefault(Function(x) answers.Contains(x.DialogResult)), buttons(0)).DialogResult
                     End Sub
        Dim chooseFile = Sub(f As Form)
                             Try
                                 Dim all = AllControls(f)
                                 all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = file
                                 all.OfType(Of Button)().First(Function(b) b.Text.Contains("Open") OrElse b.Text.Contains("Save")).PerformClick()
                                 FilesChosen += 1
                             Catch ex As InvalidOperationException
                                 SyncLock seen
                                     seen.Remove(f) ' not filled yet: again on the next look
                                 End SyncLock
                             End Try
                         End Sub
        Dim watcher As New Threading.Thread(
            Sub()
                While running
                    Threading.Thread.Sleep(150)
                    Try
                        ' Only the last form opened, the innermost modal one, is answered.
                        Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                        SyncLock seen
                            If f Is Nothing OrElse seen.Contains(f) OrElse Not f.Visible OrElse Not f.IsHandleCreated Then Continue While
                        End SyncLock
                        If f.GetType().Name = "MessageBoxForm" Then
                            If f.Controls.OfType(Of Button)().Any() Then seen.Add(f) : f.BeginInvoke(answer, f)
                        ElseIf f.GetType().Name = "DialogForm" AndAlso file IsNot Nothing Then
                            seen.Add(f) : f.BeginInvoke(chooseFile, f)
                        ElseIf steps IsNot Nothing AndAlso steps.ContainsKey(f.Name) Then
                            seen.Add(f) : f.BeginInvoke(steps(f.Name), CObj(f))
                        End If
                    Catch ex As Exception
                    End Try
                End While
            End Sub) With {.IsBackground = True}
        watcher.Start()
        ClickUntilFileChosen(button, untilFile)
        running = False
        watcher.Join()
        Return texts
    End Function

    ' Files chosen in file dialogs so far.
    Friend FilesChosen As Integer

    ' Seen here under Mono: a file dialog opened from these nested dialogs often returns Cancel at once, before it
    ' shows; with untilFile the button is pressed again (as a user would), up to 5 times, until a file was chosen.
    Friend Sub ClickUntilFileChosen(ByVal button As Object, Optional ByVal untilFile As Boolean = True)
        Dim before = FilesChosen
        For tries = 1 To 5
            CType(button, Button).PerformClick()
            If Not untilFile OrElse FilesChosen > before Then Exit For
        Next
    End Sub

    Private Function AllControls(ByVal c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each x As Control In c.Controls
            l.Add(x)
            l.AddRange(AllControls(x))
        Next
        Return l
    End Function
End Module
