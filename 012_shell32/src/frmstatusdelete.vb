' Builds a two-button confirmation dialog in code. On OK it gathers account ids and deletes each
' one's download schedule through FrmMDL. Whether FrmMDL's more-info grid is visible decides the
' mode, and it is checked again at each use. In job mode the ids come from an ODBC query on the
' group's batch rows over gStrDownloadRead.
Option Strict Off
Option Explicit On
''' <summary>
''' Confirms and deletes the download schedule of a mass-download job (the Status tab's row
''' mtstatus(gnStatusInfoRow)) or of one account (the More Info row gSubscriberPanel1(gnMoreInfoRow)),
''' through FrmMDL.deleteexistingjobs. Sets gbDelAllRec when something was deleted. The Status
''' tab's list is read again here: its caller only binds mDatatable_Status again.
''' </summary>
Friend Class frmstatusdelete
    Inherits System.Windows.Forms.Form
    Public lblMsg As New System.Windows.Forms.Label
    Public WithEvents btnOK As New System.Windows.Forms.Button
    Public WithEvents btnCancel As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        lblMsg.SetBounds(15, 15, 380, 40)
        btnOK.SetBounds(100, 65, 93, 27) : btnOK.Text = "&OK"
        btnCancel.SetBounds(215, 65, 93, 27) : btnCancel.Text = "&Cancel"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {lblMsg, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New System.Drawing.Size(410, 105)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmstatusdelete"
        Me.Text = DOWNLOAD_CAPTION
    End Sub

    ''' <summary>
    ''' Reads FrmMDL's state at call time instead of caching it, so Load and OK each check the grid
    ''' separately.
    ''' </summary>
    Private Function IsMoreInfo() As Boolean
        Return FrmMDL.tg_moreinfo.Visible
    End Function

    Private Sub frmstatusdelete_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If IsMoreInfo() Then
            lblMsg.Text = "Delete the download schedule of the selected account?"
        Else
            lblMsg.Text = "Delete the selected Mass Download Job's download schedule?"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim ids As New System.Collections.Generic.List(Of Integer)
        Dim id As Integer
        If IsMoreInfo() Then
            ids.Add(gSubscriberPanel1(gnMoreInfoRow).Account_ID)
        Else
            Using cn As New System.Data.Odbc.OdbcConnection(gStrDownloadRead)
                cn.Open()
                ' The ? placeholder is positional in ODBC, so the parameter name is ignored and
                ' only the order in which parameters are added matters.
                Dim cmd As New System.Data.Odbc.OdbcCommand("SELECT Account_ID FROM Unattended_Batches WHERE unattended_Group_ID = ?", cn)
                cmd.Parameters.AddWithValue("@g", CInt(mtstatus(gnStatusInfoRow).Unattended_GroupID))
                Using rd As System.Data.Odbc.OdbcDataReader = cmd.ExecuteReader()
                    ' A job with no batch rows leaves the list empty, so no deletion runs, while
                    ' the flag is still set and the grid still refreshed.
                    Do While rd.Read()
                        ids.Add(rd.GetInt32(0))
                    Loop
                End Using
            End Using
        End If
        ' Deletions start only after the reader and connection are closed, with one call per
        ' account id.
        For Each id In ids
            FrmMDL.deleteexistingjobs(id)
        Next
        gbDelAllRec = True
        If Not IsMoreInfo() Then FrmMDL.Displaystatusgrid(0)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
