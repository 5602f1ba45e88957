Option Strict Off
Option Explicit On
''' <summary>
''' Wait window that Frmcustomer shows (on its BackgroundWorker) while the customer list loads,
''' and closes through CloseProgressBarMethod.
''' </summary>
Friend Class FrmProgressBar
    Inherits System.Windows.Forms.Form
    Public ProgressBar1 As New System.Windows.Forms.ProgressBar

    Public Sub New()
        MyBase.New()
        ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        ProgressBar1.SetBounds(15, 15, 300, 22)
        Me.Controls.Add(ProgressBar1)
        Me.Name = "FrmProgressBar"
        Me.Text = "Loading..."
        Me.ClientSize = New System.Drawing.Size(330, 52)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub
End Class
