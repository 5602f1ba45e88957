' A small dialog that the constructor builds in code, with two radio buttons and OK/Cancel. Each
' button raises its event before Close, so subscribers handle the result while the dialog still
' exists. Closing from the title bar raises neither event.
Option Strict Off
Option Explicit On
''' <summary>
''' Two-choice dialog (the selected record or all displayed records) that Frmcustomer's delete opens.
''' It reports the pick through ChoseOption (0 or 1) on OK, or raises Cancel.
''' </summary>
Friend Class frmOptions
    Inherits System.Windows.Forms.Form
    Public Event Cancel()
    ''' <summary>
    ''' The value is passed ByRef, but it is not read again after RaiseEvent, so a handler that
    ''' changes it has no effect here.
    ''' </summary>
    Public Event ChoseOption(ByRef optionNum As Short)
    Public WithEvents optDel_0 As New System.Windows.Forms.RadioButton
    Public WithEvents optDel_1 As New System.Windows.Forms.RadioButton
    Public WithEvents btnOk As New System.Windows.Forms.Button
    Public WithEvents btnCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        optDel_0.SetBounds(20, 15, 320, 22)
        optDel_1.SetBounds(20, 42, 320, 22)
        btnOk.SetBounds(80, 80, 93, 27) : btnOk.Text = "&Ok"
        btnCancel.SetBounds(190, 80, 93, 27) : btnCancel.Text = "&Cancel"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {optDel_0, optDel_1, btnOk, btnCancel})
        Me.AcceptButton = btnOk
        ' Escape runs btnCancel_Click, so Cancel is raised on Escape as well.
        Me.CancelButton = btnCancel
        Me.Name = "frmOptions"
        Me.ClientSize = New System.Drawing.Size(366, 120)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    End Sub

    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOk.Click
        ' Only optDel_1 is tested. If neither option is checked, the result is 0, the same as
        ' choosing optDel_0.
        Dim n As Short = IIf(optDel_1.Checked, 1, 0)
        RaiseEvent ChoseOption(n)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        RaiseEvent Cancel()
        Me.Close()
    End Sub
End Class
