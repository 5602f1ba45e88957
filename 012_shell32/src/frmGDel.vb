' Lists deleted mass download jobs and opens frmGDelog to restore or purge them, sharing state
' through module-level arrays and globals. RefreshList fills mtGDel, mGMarked and lstJobs
' together, so list index i always matches mtGDel(i) and mGMarked(i). OpenRestorePurge writes the
' check marks and the chosen job's name and id before showing frmGDelog, then reloads the list
' once the dialog closes.
Option Strict Off
Option Explicit On
''' <summary>
''' Tools > Restore/Purge Mass Download Jobs: lists the deleted jobs (Groupname rows whose status
''' is not 1) into mtGDel, and hands the checked or current job to frmGDelog to restore or purge.
''' </summary>
Friend Class frmGDel
    Inherits System.Windows.Forms.Form
    Public lstJobs As New System.Windows.Forms.CheckedListBox
    Public WithEvents cmdRestore As New System.Windows.Forms.Button
    Public WithEvents cmdPurge As New System.Windows.Forms.Button
    Public WithEvents cmdClose As New System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        lstJobs.SetBounds(10, 10, 360, 240)
        cmdRestore.SetBounds(40, 260, 100, 27) : cmdRestore.Text = "&Restore"
        cmdPurge.SetBounds(150, 260, 100, 27) : cmdPurge.Text = "&Purge"
        cmdClose.SetBounds(260, 260, 100, 27) : cmdClose.Text = "&Close"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {lstJobs, cmdRestore, cmdPurge, cmdClose})
        Me.CancelButton = cmdClose
        Me.ClientSize = New System.Drawing.Size(380, 297)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmGDel"
        Me.Text = "Restore/Purge Mass Download Jobs"
    End Sub

    Private Sub frmGDel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        RefreshList()
    End Sub

    Private Sub RefreshList()
        Dim rs As ADODB.Recordset
        Dim n As Integer
        rs = New DBPanelServerDNET.DBSubscriber().GetMDLJobNamesQry("SELECT group_id, Groupname, status FROM Groupname WHERE status <> 1 ORDER BY Groupname")
        ' Resetting to (0) leaves one blank element, so an empty query result still gives mtGDel
        ' and mGMarked one entry while the list stays empty.
        ReDim mtGDel(0)
        ReDim mGMarked(0)
        lstJobs.Items.Clear()
        If Not rs Is Nothing Then
            Do While Not rs.EOF
                ' Both arrays grow by one per row, starting at element 0, which keeps them aligned
                ' with the list items.
                ReDim Preserve mtGDel(n)
                ReDim Preserve mGMarked(n)
                mtGDel(n).group_id = rs.Fields("group_id").Value
                ' Appending "" turns a Null field into "" before Trim, so a Null name neither
                ' raises an error nor is added as Null.
                mtGDel(n).groupname = Trim(rs.Fields("Groupname").Value & "").ToCharArray()
                mtGDel(n).status = rs.Fields("status").Value
                lstJobs.Items.Add(Trim(rs.Fields("Groupname").Value & ""))
                n = n + 1
                rs.MoveNext()
            Loop
        End If
    End Sub

    Private Sub OpenRestorePurge(ByVal nRestorePurge As Short)
        Dim i As Integer
        ' With no items the method exits, so the blank placeholder entries are never read.
        If lstJobs.Items.Count = 0 Then Exit Sub
        For i = 0 To lstJobs.Items.Count - 1
            ' Checked items get -1 and unchecked items get 0, the VB True and False values.
            mGMarked(i) = IIf(lstJobs.GetItemChecked(i), -1, 0)
        Next
        ' With nothing selected the first job is used, so a SelectedIndex of -1 becomes 0.
        i = IIf(lstJobs.SelectedIndex < 0, 0, lstJobs.SelectedIndex)
        gMdlNameR = lstJobs.Items(i)
        gMdlNameP = lstJobs.Items(i)
        gMdlIDPurge = mtGDel(i).group_id
        Dim f As New frmGDelog
        f.SetRestorePurge = nRestorePurge
        f.ShowDialog()
        ' Reloading after the dialog shows the jobs as they are after the restore or purge.
        RefreshList()
    End Sub

    Private Sub cmdRestore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRestore.Click
        OpenRestorePurge(1)
    End Sub

    Private Sub cmdPurge_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPurge.Click
        OpenRestorePurge(2)
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
