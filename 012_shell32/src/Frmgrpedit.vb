' Renames the mass-download job identified by the shared strGroupName and intgroupid. Load puts
' the current name in the box. OK trims the entry and refuses an empty one. Only a changed name is
' checked for duplicates, written to the Groupname table by group_id, copied back to strGroupName,
' and shown again by reloading Frmcustomer's job grid. An unchanged name, like Cancel, just
' closes.
Option Strict Off
Option Explicit On
''' <summary>
''' Edits (renames) the mass-download job chosen in Frmcustomer's job list: strGroupName,
''' intgroupid. A name that another job already has is refused.
''' </summary>
Friend Class Frmgrpedit
    Inherits System.Windows.Forms.Form
    Public txtGroupName As New System.Windows.Forms.TextBox
    Public WithEvents btnOK As New System.Windows.Forms.Button
    Public WithEvents btnCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        txtGroupName.SetBounds(15, 15, 300, 22)
        ' Typing is capped at 20 characters, but text set from code is not cut to this limit.
        txtGroupName.MaxLength = 20
        btnOK.SetBounds(70, 50, 93, 27) : btnOK.Text = "&OK"
        btnCancel.SetBounds(180, 50, 93, 27) : btnCancel.Text = "&Cancel"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {txtGroupName, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New System.Drawing.Size(330, 90)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "Frmgrpedit"
        Me.Text = "Edit Mass Download Job"
    End Sub

    Private Sub Frmgrpedit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        txtGroupName.Text = Trim(strGroupName)
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim strName As String = Trim(txtGroupName.Text)
        If strName = "" Then
            MsgBox(I18N(309, "Please enter a Mass Download Job name and then proceed."), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
            Exit Sub
        End If
        ' With the default binary compare, a change in letter case alone counts as a new name and
        ' goes through the duplicate check.
        If strName <> Trim(strGroupName) Then
            If New PanelServer.clsSubscriber().CheckDuplicateMDLJob(strName).RecordCount > 0 Then
                MsgBox(I18N(311, "The Mass Download Job is currently in use"), MsgBoxStyle.Information, DOWNLOAD_CAPTION)
                Exit Sub
            End If
            Using cn As New System.Data.Odbc.OdbcConnection(gStrDownloadRead)
                cn.Open()
                ' ODBC binds ? markers by position, so the parameters must be added in this order,
                ' and their names are ignored.
                Dim cmd As New System.Data.Odbc.OdbcCommand("UPDATE Groupname SET Groupname = ? WHERE group_id = ?", cn)
                cmd.Parameters.AddWithValue("@n", strName)
                cmd.Parameters.AddWithValue("@g", intgroupid)
                cmd.ExecuteNonQuery()
            End Using
            ' The shared name changes only after the update has run without an exception.
            strGroupName = strName
            Frmcustomer.displaygroupgrid()
        End If
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
