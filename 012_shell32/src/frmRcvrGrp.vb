Option Strict Off
Option Explicit On
''' <summary>
''' Receiver groups / CS phone numbers window (File menu): hosts CompassShellTools.ctlReceiverGroups,
''' whose Close button closes this window itself.
''' </summary>
Friend Class frmRcvrGrp
    Inherits System.Windows.Forms.Form
    Public ReceiverGroupsControl As New CompassShellTools.ctlReceiverGroups

    Public Sub New()
        MyBase.New()
        ReceiverGroupsControl.SetSession(gobjSession)
        Me.ClientSize = ReceiverGroupsControl.Size
        Me.Controls.Add(ReceiverGroupsControl)
        Me.Name = "frmRcvrGrp"
        Me.Text = "Receiver Groups/ CS Phone Numbers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub
End Class
