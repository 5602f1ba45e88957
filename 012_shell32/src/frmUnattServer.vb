' Dialog that lets the caller choose between two unattended options, then read nActionComplete (-1
' after OK, 0 after Cancel) and nUnattOption (32 or 16) once the form closes. On load it may
' disable the second option, or confirm at once.
Option Strict Off
Option Explicit On
Friend Class frmUnattServer
    Inherits System.Windows.Forms.Form
	Public nActionComplete As Short
	Public nUnattOption As Short

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        nActionComplete = 0
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        My.Forms.frmHelpHybrid.ShowDialog()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        nActionComplete = -1
        ' The first option gives 32; any other state, including neither option checked, gives 16.
        If _optUnattServer_0.Checked = True Then
            nUnattOption = 32
        Else
            nUnattOption = 16
        End If

        Me.Close()

    End Sub

    Private Sub frmUnattServer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call LoadInitStrings(Me, False)

        Call GenerateHelpIds(Me, 0)

        Call SubClassingControlsKeyDown(Me)

        If Not blnSupport16BitApps Or g_IsBRARANIX Then
            _optUnattServer_1.Checked = False
            _optUnattServer_1.Enabled = False
        End If
        ' Confirms during Load, so the option state at that moment sets nUnattOption without any
        ' user choice.
        If g_IsEvdario Or g_IsPAC Then
            Call cmdOK_Click(cmdOK, System.EventArgs.Empty)
        End If
    End Sub

    Private Sub frmUnattServer_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub
End Class
