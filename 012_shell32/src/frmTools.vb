' Shows one of four tool controls in an otherwise bare form and sizes the window to fit it. Each
' control is created on its first request and then kept in its WithEvents field, so later calls
' reuse the same instance and its state. The two tools that need a session get gobjSession again
' on every call. All four raise closecontrol into one shared handler that closes the form.
Option Strict Off
Option Explicit On
''' <summary>
''' Host window for the shell tools of CompassShellTools (purge history, purge event logs, record
''' count, rename receiver group). SetControl picks the control; its closecontrol closes the window.
''' </summary>
Friend Class frmTools
    Inherits System.Windows.Forms.Form
    Public WithEvents purgeHistoryControl As CompassShellTools.ctlPurgeHistory
    Public WithEvents PurgeEventLogsControl As CompassShellTools.ctlPurgeEventLogs
    Public WithEvents SubscriberCountControl As CompassShellTools.ctlSubscriberCount
    Public WithEvents RenameReceiverGrpControl As CompassShellTools.ctlRenameReceiverGrp

    ''' <summary>
    ''' An unrecognised name leaves ctl as Nothing, so the form is cleared and shown empty at its
    ''' previous size.
    ''' </summary>
    Public Sub SetControl(ByVal ctlname As String)
        Dim ctl As System.Windows.Forms.Control = Nothing
        Select Case ctlname
            Case "PurgeHistory"
                If purgeHistoryControl Is Nothing Then purgeHistoryControl = New CompassShellTools.ctlPurgeHistory
                ctl = purgeHistoryControl
            Case "PurgeEventLogs"
                If PurgeEventLogsControl Is Nothing Then PurgeEventLogsControl = New CompassShellTools.ctlPurgeEventLogs
                ctl = PurgeEventLogsControl
            Case "RecordCount"
                If SubscriberCountControl Is Nothing Then SubscriberCountControl = New CompassShellTools.ctlSubscriberCount
                SubscriberCountControl.SetSession(gobjSession)
                ctl = SubscriberCountControl
            Case "RenameReceiverGrp"
                If RenameReceiverGrpControl Is Nothing Then RenameReceiverGrpControl = New CompassShellTools.ctlRenameReceiverGrp
                RenameReceiverGrpControl.SetSession(gobjSession)
                ctl = RenameReceiverGrpControl
        End Select
        Me.Name = "frmTools"
        ' Clear removes the tool shown before, which stays referenced by its field for reuse, so
        ' only the requested control is hosted.
        Me.Controls.Clear()
        If Not ctl Is Nothing Then
            ctl.Location = New System.Drawing.Point(0, 0)
            Me.Controls.Add(ctl)
            Me.ClientSize = ctl.Size
        End If
    End Sub

    Private Sub Tool_closecontrol(ByVal Sender As Object, ByVal e As System.EventArgs) Handles purgeHistoryControl.closecontrol, PurgeEventLogsControl.closecontrol, SubscriberCountControl.closecontrol, RenameReceiverGrpControl.closecontrol
        Me.Close()
    End Sub
End Class
