
' Customer Detail through clsSubscriberTools as 012 calls it (Frmcustomer.4.vb, FrmCustomers.vb).
Public Class SubscriberToolsTests

    ' A receiver group of its own for each run, so account 1234 is free in it.
    Friend Shared Function Rcvr(ByVal prefix As String) As String
        Return prefix & (DateTime.Now.Ticks Mod 100000).ToString("D5")
    End Function

    ' Raises Activated as a window manager does when the dialog comes up (Xvfb runs none, so Mono never raises it).
    Friend Shared Sub Activate(ByVal f As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
    End Sub

    ' Opens Customer Detail for the account (0 = add), runs the step on it and returns the tool.
    Friend Shared Function Detail(ByVal id As Integer, ByVal stepAction As Action(Of Object), Optional ByVal messages As List(Of String) = Nothing) As GUISubscriberTools.clsSubscriberTools
        Dim sess = AdminSession()
        Dim tools As New GUISubscriberTools.clsSubscriberTools
        Press.Answered(messages, ModalForm.Run("frmCustomerAdd", Sub() tools.ShowDetailForm(sess, id, New PanelServer.clsSubscriber),
                      Sub(f)
                          Activate(f)
                          stepAction(f)
                      End Sub))
        Return tools
    End Function

    ' Adds account 1234 of panel type 10 in the receiver group and returns its account id (0 when refused).
    Friend Shared Function AddAccount(ByVal r As String, Optional ByVal messages As List(Of String) = Nothing) As Integer
        Return Detail(0, Sub(f)
                             f.ctlPanelsList1.panel_type_rev_id = 10
                             f.txtReceiver.Text = r
                             f.txtAccount.Text = "1234"
                             f.txtLastName.Text = "ADDED"
                             Press.Answered(messages, Press.Click(f.btnmodifyok))
                         End Sub, messages).New_AccontID
    End Function

    <Fact> Public Sub Add_WritesTheSubscriber()
        Dim r = Rcvr("T")
        Dim id = AddAccount(r)
        Assert.True(id > 0)
        Assert.Equal("ADDED", CStr(Sql("SELECT last_name FROM subscriber WHERE account_id = " & id)))
        Assert.Equal(r, CStr(Sql("SELECT receiver_group FROM subscriber WHERE account_id = " & id)))
    End Sub

    <Fact> Public Sub Add_RefusesAnAccountThatExists()
        Dim r = Rcvr("T")
        AddAccount(r)
        Dim messages As New List(Of String)
        AddAccount(r, messages)
        Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE receiver_group = '" & r & "'")))
        Assert.Contains("already in use", Assert.Single(messages))
    End Sub

    <Fact> Public Sub Add_RefusesAnAccountOfTheWrongLength()
        Dim messages As New List(Of String)
        Dim r = Rcvr("T")
        Detail(0, Sub(f)
                      f.ctlPanelsList1.panel_type_rev_id = 10
                      f.txtReceiver.Text = r
                      f.txtAccount.Text = "12345"
                      Press.Answered(messages, Press.Click(f.btnmodifyok))
                  End Sub, messages)
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE receiver_group = '" & r & "'")))
        Assert.Contains("digit", Assert.Single(messages))
    End Sub

    <Fact> Public Sub Modify_UpdatesTheSubscriber()
        Dim id = AddAccount(Rcvr("T"))
        Detail(id, Sub(f)
                       Assert.Equal("ADDED", f.txtLastName.Text)
                       Assert.True(f.btnmodifyok.Visible)
                       f.txtLastName.Text = "CHANGED"
                       Press.Click(f.btnmodifyok)
                   End Sub)
        Assert.Equal("CHANGED", CStr(Sql("SELECT last_name FROM subscriber WHERE account_id = " & id)))
    End Sub
End Class
