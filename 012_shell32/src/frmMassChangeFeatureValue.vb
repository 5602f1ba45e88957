' A small dialog that the constructor builds entirely in code, with a text box and OK/Cancel
' buttons. On OK, the typed range is written to two shared variables, and then control passes back
' into frmMassChanges, which is chosen by that form's double-click state. Cancel closes the dialog
' and leaves the shared variables unchanged.
Option Strict Off
Option Explicit On
''' <summary>
''' Asks the range of a ranged feature ("Name[1-8]") for frmMassChanges: sets enetredRange and
''' isRangeEnterd, then adds the feature (from the panel tree) or renames the selected one.
''' </summary>
Friend Class frmMassChangeFeatureValue
    Inherits System.Windows.Forms.Form
    Public txtRange As New System.Windows.Forms.TextBox
    Public WithEvents btnOK As New System.Windows.Forms.Button
    Public WithEvents btnCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        txtRange.SetBounds(15, 15, 250, 22)
        btnOK.SetBounds(50, 50, 93, 27) : btnOK.Text = "&OK"
        btnCancel.SetBounds(160, 50, 93, 27) : btnCancel.Text = "&Cancel"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {txtRange, btnOK, btnCancel})
        ' With these two settings, Enter runs btnOK_Click and Escape runs btnCancel_Click.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New System.Drawing.Size(280, 90)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmMassChangeFeatureValue"
        Me.Text = "Feature Value"
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' Trim runs before the brackets are added, so " 1-8 " becomes "[1-8]". The text itself is
        ' not checked.
        enetredRange = "[" & Trim(txtRange.Text) & "]"
        ' Both shared values are set before the frmMassChanges call, so they are already in place
        ' when that call runs.
        isRangeEnterd = True
        ' A value of 0 calls addFeature, and any other value calls addFeature2.
        If frmMassChanges.SelectedFeatueDoubleClicked = 0 Then
            frmMassChanges.addFeature()
        Else
            frmMassChanges.addFeature2()
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
