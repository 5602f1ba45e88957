' Builds a fixed dialog in code, fills its grid from the deleted-customer recordset and runs
' restore or purge against it. RefreshList copies every field of every row into a DataTable whose
' column names are the recordset's field names, and keeps the recordset in mrecDeleted. DoAction
' works on either that recordset or the grid's current row, then calls RefreshList so the grid
' shows the result. Single-row actions need the columns Account_ID, receiver_group and
' account_number.
Option Strict Off
Option Explicit On
''' <summary>
''' Tools > Restore/Purge Customer: lists the deleted customers (LoadSubscribers with
''' DELETED_SUBSCRIBERS) and restores or purges the selected one or all listed ones.
''' </summary>
Friend Class frmdelete
    Inherits System.Windows.Forms.Form
    Public tg_deleted As New System.Windows.Forms.DataGridView
    Public WithEvents optDel_0 As New System.Windows.Forms.RadioButton
    Public WithEvents optDel_1 As New System.Windows.Forms.RadioButton
    Public WithEvents cmdRestore As New System.Windows.Forms.Button
    Public WithEvents cmdPurge As New System.Windows.Forms.Button
    Public WithEvents cmdClose As New System.Windows.Forms.Button
    ''' <summary>
    ''' Holds the last loaded recordset, or Nothing when loading returned nothing or no rows;
    ''' DoAction sends Nothing down the all-customers path.
    ''' </summary>
    Private mrecDeleted As ADODB.Recordset

    Public Sub New()
        MyBase.New()
        tg_deleted.SetBounds(10, 10, 620, 300)
        tg_deleted.ReadOnly = True
        tg_deleted.AllowUserToAddRows = False
        tg_deleted.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        tg_deleted.MultiSelect = False
        optDel_0.SetBounds(10, 318, 300, 22) : optDel_0.Text = "Selected Customer" : optDel_0.Checked = True
        optDel_1.SetBounds(320, 318, 300, 22) : optDel_1.Text = "All Displayed Customers"
        cmdRestore.SetBounds(300, 350, 100, 27) : cmdRestore.Text = "&Restore"
        cmdPurge.SetBounds(415, 350, 100, 27) : cmdPurge.Text = "&Purge"
        cmdClose.SetBounds(530, 350, 100, 27) : cmdClose.Text = "&Close"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {tg_deleted, optDel_0, optDel_1, cmdRestore, cmdPurge, cmdClose})
        Me.CancelButton = cmdClose
        Me.ClientSize = New System.Drawing.Size(640, 387)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "frmdelete"
        Me.Text = "Restore/Purge Customer"
    End Sub

    Private Sub frmdelete_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        RefreshList()
    End Sub

    Private Sub RefreshList()
        Dim t As New System.Data.DataTable
        Dim i As Integer
        ' The recordset is loaded again on every refresh, so the grid and mrecDeleted describe the
        ' same rows.
        mrecDeleted = LoadSubscribers(DELETED_SUBSCRIBERS, Nothing, 1)
        If Not mrecDeleted Is Nothing Then
            For i = 0 To mrecDeleted.Fields.Count - 1
                ' Columns are typed Object so that any field value, DBNull included, is stored
                ' without conversion.
                t.Columns.Add(mrecDeleted.Fields(i).Name, GetType(Object))
            Next
            ' MoveFirst runs only when rows exist; on an empty recordset BOF and EOF are both true
            ' and moving would raise an error.
            If Not (mrecDeleted.BOF And mrecDeleted.EOF) Then mrecDeleted.MoveFirst()
            Do While Not mrecDeleted.EOF
                Dim r As System.Data.DataRow = t.NewRow()
                For i = 0 To mrecDeleted.Fields.Count - 1
                    r(i) = mrecDeleted.Fields(i).Value
                Next
                t.Rows.Add(r)
                mrecDeleted.MoveNext()
            Loop
            If t.Rows.Count = 0 Then mrecDeleted = Nothing
        End If
        tg_deleted.DataSource = t
    End Sub

    Private Sub cmdRestore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRestore.Click
        DoAction(CMD_RESTORE)
    End Sub

    Private Sub cmdPurge_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPurge.Click
        DoAction(CMD_PURGE)
    End Sub

    Private Sub DoAction(ByVal action As Short)
        ' Or evaluates both sides; the whole-list branch runs when the all-customers option is
        ' checked or no list is loaded.
        If optDel_1.Checked Or mrecDeleted Is Nothing Then
            IterateSubscriberRecordset(mrecDeleted, action)
        ElseIf Not tg_deleted.CurrentRow Is Nothing Then
            With tg_deleted.CurrentRow
                If action = CMD_RESTORE Then
                    ' Appending "" turns a DBNull cell into an empty string before Trim.
                    RestoreAccount(CInt(.Cells("Account_ID").Value), Trim(.Cells("receiver_group").Value & ""), Trim(.Cells("account_number").Value & ""))
                Else
                    PurgeAccount(CInt(.Cells("Account_ID").Value))
                End If
            End With
        End If
        RefreshList()
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
