
' Answers the modal login dialog and message boxes from a UI-thread timer while ctlLogin waits on them.
' Each step fills the dialog and presses OK ({name, password}) or presses Exit ({}, also once the steps run out);
' message boxes are answered Yes/OK and their texts kept; Shown counts the times the dialog was shown.
Friend Class DialogDriver
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public Shown As Integer
    Private ReadOnly mSteps As Queue(Of String())
    Private mSeen As Integer
    Private mVisible As Boolean
    Private WithEvents mTimer As New Timer With {.Interval = 100}

    Public Sub New(ByVal ParamArray steps As String()())
        mSteps = New Queue(Of String())(steps)
        mTimer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                ' Setting the result closes the box with that answer; Close alone answers Cancel.
                Dim answer = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes OrElse b.DialogResult = DialogResult.OK)
                If answer Is Nothing Then f.Close() Else f.DialogResult = answer.DialogResult
                Exit Sub
            End If
        Next
        Dim dlg = Application.OpenForms("FrmPassword")
        If dlg Is Nothing OrElse Not dlg.Visible Then mSeen = 0 : mVisible = False : Exit Sub
        If Not mVisible Then Shown += 1
        mVisible = True
        mSeen += 1
        If mSeen < 3 Then Exit Sub
        mSeen = 0
        Dim stepText = If(mSteps.Count > 0, mSteps.Dequeue(), New String() {})
        Dim button = "BtnExit"
        If stepText.Length > 0 Then
            dlg.Controls.Find("TxtUserName", True)(0).Text = stepText(0)
            dlg.Controls.Find("TxtUserPassword", True)(0).Text = stepText(1)
            button = "BtnOK"
        End If
        ' Clicked after this tick returns, so the timer keeps ticking inside any message box it opens.
        dlg.BeginInvoke(New Action(AddressOf CType(dlg.Controls.Find(button, True)(0), Button).PerformClick))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
    End Sub
End Class
