Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The mass-download job window (FrmMDL, Friend in Download32.exe) opened modally on a job, as the customer form's
' job list opens it (SetState, ShowDialog, the job id in the global intgroupid). Its Assign tab moves the selected
' account from the left grid (accounts in no job) into the job and back. The fixture adds the job and one account.
Public Class MassDownloadTests
    Implements IDisposable

    Private Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private Shared ReadOnly Shell As Assembly = Assembly.Load("Download32")

    Public Sub New()
        Dispose()
        Exec("INSERT INTO Groupname (group_id, Groupname, status) VALUES (9101, 'MDLTEST', 1)",
             "INSERT INTO panel (panel_id, panel_type_rev_id, e2_file, panel_phone, new_upload) VALUES (9101, 10, 'e20001.mdb', '5559101', 0)",
             "INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, business, last_name, " &
             "first_name, zip, class_id, date_entered, date_modify, group_id, msg_enable) VALUES (9101, 9101, 'T91010', '0001', 1, '', " &
             "'Test', 'Mdl', '12345', 1, '2026-01-01', '2026-01-01', NULL, 0)")
    End Sub

    ' Also removes the panel-type record that assigning adds to the job (AddDummyRecord).
    Public Sub Dispose() Implements IDisposable.Dispose
        Exec("DELETE FROM panel_e2 WHERE panel_id IN (SELECT panel_id FROM subscriber WHERE group_id = 9101 OR account_id = 9101)",
             "DELETE FROM panel WHERE panel_id IN (SELECT panel_id FROM subscriber WHERE group_id = 9101 OR account_id = 9101)",
             "DELETE FROM subscriber WHERE group_id = 9101 OR account_id = 9101", "DELETE FROM Groupname WHERE group_id = 9101")
    End Sub

    Private Shared Sub Exec(ByVal ParamArray statements As String())
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            For Each s In statements
                Call New System.Data.Odbc.OdbcCommand(s, cn).ExecuteNonQuery()
            Next
        End Using
    End Sub

    Private Shared Function GroupOf(ByVal accountId As Integer) As Object
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            Return New System.Data.Odbc.OdbcCommand("SELECT group_id FROM subscriber WHERE account_id = " & accountId, cn).ExecuteScalar()
        End Using
    End Function

    ' Selects the row of the account in the named grid and presses the named button.
    Private Shared Sub SelectAndClick(ByVal f As Object, ByVal grid As String, ByVal account As String, ByVal button As String)
        Dim g = CType(f.GetType().GetField(grid, Flags).GetValue(f), DataGridView)
        Dim row = g.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(CType(r.DataBoundItem, DataRowView)("Rcvr - Acct #")) = account)
        g.ClearSelection()
        row.Selected = True
        CType(f.GetType().GetField(button, Flags).GetValue(f), Button).PerformClick()
    End Sub

    <Fact> Public Sub AssignThenRemove_MovesTheAccountIntoTheJobAndOut()
        Dim globals = Shell.GetType("shell32.GLOBAL_Renamed")
        globals.GetField("gODBC", Flags).SetValue(Nothing, CShort(1))
        globals.GetField("intgroupid", Flags).SetValue(Nothing, CShort(9101))
        globals.GetField("strGroupName", Flags).SetValue(Nothing, "MDLTEST")
        Dim form = CType(Activator.CreateInstance(Shell.GetType("shell32.FrmMDL"), True), Form)
        form.GetType().GetProperty("SetState", Flags).SetValue(form, CShort(1))
        Dim assigned, removed As Object
        Dim messages = ModalForm.Run("FrmMDL", Sub() form.ShowDialog(),
                                     Sub(f)
                                         SelectAndClick(f, "tg_panel_1", "T91010-0001", "_Cmdassign_0")
                                         assigned = GroupOf(9101)
                                         SelectAndClick(f, "tg_panel_0", "T91010-0001", "_Cmdassign_1")
                                         removed = GroupOf(9101)
                                     End Sub)
        Assert.Empty(messages)
        Assert.Equal(9101, CInt(assigned))
        Assert.True(IsDBNull(removed))
    End Sub
End Class
