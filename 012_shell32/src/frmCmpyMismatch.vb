' Records which of two option buttons the user picks in the shared GLOBAL_Renamed.nActiveCompy as
' 0 or 1; loading or cancelling leaves 0.
Option Strict Off
Option Explicit On
Friend Class frmCmpyMismatch
    Inherits System.Windows.Forms.Form

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Cancel stores 0, the same value as the first option, so callers reading nActiveCompy
        ' cannot tell the two apart.
        GLOBAL_Renamed.nActiveCompy = 0
        Close()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' If neither option is checked, nActiveCompy keeps its current value.
        If _OptPanelName_0.Checked = True Then
            GLOBAL_Renamed.nActiveCompy = 0
        ElseIf _OptPanelName_1.Checked = True Then
            GLOBAL_Renamed.nActiveCompy = 1
        End If

        Close()

    End Sub

    Private Sub frmCmpyMismatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GLOBAL_Renamed.nActiveCompy = 0
    End Sub
End Class
