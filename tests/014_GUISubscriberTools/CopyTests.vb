
' Customers > Copy through clsSubscriberTools.ShowCopyForm (012 Frmcustomer.CopyTemplateRefresh.vb:57): account to existing or new account.
Public Class CopyTests

    ''' <summary>
    ''' Opens the copy dialog on account id with a fixed panel name and lets stepAction drive the
    ''' form inside ModalForm.Run. Messages the run returns go into the caller's list, or into a
    ''' throwaway list when none is passed. Afterwards it returns New_AccontID from the tool, which
    ''' is how the new-account test learns the id that was created.
    ''' </summary>
    Private Shared Function CopyForm(ByVal id As Integer, ByVal stepAction As Action(Of Object), Optional ByVal messages As List(Of String) = Nothing) As Integer
        Dim sess = AdminSession()
        Dim tools As New GUISubscriberTools.clsSubscriberTools
        Call If(messages, New List(Of String)).AddRange(ModalForm.Run("FrmCustomerCopy", Sub() tools.ShowCopyForm(sess, id, "Panel One-Rev 1"), stepAction))
        Return tools.New_AccontID
    End Function

    ''' <summary>
    ''' Copied data and panel type are stored on the panel rows, so the tests reach them through the
    ''' subscriber's panel_id.
    ''' </summary>
    Private Shared Function PanelOf(ByVal id As Integer) As Integer
        Return CInt(Sql("SELECT panel_id FROM subscriber WHERE account_id = " & id))
    End Function

    <Fact> Public Sub Copy_ToAnExistingAccountCopiesThePanelData()
        ' r is the source account and r & "T" the target, both with account 1234, so typing r as
        ' the FROM receiver names the source.
        Dim r = SubscriberToolsTests.Rcvr("C")
        SubscriberToolsTests.AddAccount(r)
        Dim target = SubscriberToolsTests.AddAccount(r & "T")
        Dim messages As New List(Of String)
        CopyForm(target, Sub(f)
                             f.TxtFROMReceiver.Text = r
                             f.CmdOk.PerformClick()
                         End Sub, messages)
        ' Exactly one message must come back, and it names the source as receiver-account, e.g.
        ' "C42137-1234" for r "C42137".
        Assert.Contains(r & "-1234", Assert.Single(messages))
        ' The copy counts as done when the target's panel has any change-detail row whose new
        ' value is 'copied data'.
        Assert.NotEqual(0, CInt(Sql("SELECT COUNT(*) FROM panel_changes_detail d JOIN panel_changes_header h ON h.change_header_id = d.change_header_id WHERE d.new_value = 'copied data' AND h.panel_id = " & PanelOf(target))))
    End Sub

    <Fact> Public Sub Copy_ToANewAccountAddsIt()
        Dim r = SubscriberToolsTests.Rcvr("N")
        Dim source = SubscriberToolsTests.AddAccount(r)
        Dim newId = CopyForm(source, Sub(f)
                                         ' ChkNewPanel is found by name through Controls.Find and
                                         ' ticked, so OK creates a new account instead of copying
                                         ' into the opened one.
                                         CType(CType(f, Form).Controls.Find("ChkNewPanel", True)(0), CheckBox).Checked = True
                                         f.TxtTOReceiver.Text = r & "N"
                                         f.TxtTOAccount.Text = "1234"
                                         f.CmdOk.PerformClick()
                                     End Sub)
        Assert.NotEqual(source, newId)
        Assert.Equal(r & "N", CStr(Sql("SELECT receiver_group FROM subscriber WHERE account_id = " & newId)))
        ' The new account's panel takes the source's panel type revision, 10, which AddAccount
        ' gave it.
        Assert.Equal(10, CInt(Sql("SELECT panel_type_rev_id FROM panel WHERE panel_id = " & PanelOf(newId))))
    End Sub

    <Fact> Public Sub Copy_RefusesAccountsOfOtherPanelTypes()
        Dim r = SubscriberToolsTests.Rcvr("D")
        SubscriberToolsTests.AddAccount(r)
        Dim target = SubscriberToolsTests.AddAccount(r & "T")
        ' Moving only the target's panel to type revision 11 makes the two accounts' panel types
        ' differ, the case the dialog must refuse.
        Sql("UPDATE panel SET panel_type_rev_id = 11 WHERE panel_id = " & PanelOf(target))
        Dim messages As New List(Of String)
        CopyForm(target, Sub(f)
                             f.TxtFROMReceiver.Text = r
                             f.CmdOk.PerformClick()
                         End Sub, messages)
        Assert.Contains("Unable to copy accounts with different panel types", Assert.Single(messages))
        ' A zero count shows the refusal wrote no copied data to the target.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM panel_changes_detail d JOIN panel_changes_header h ON h.change_header_id = d.change_header_id WHERE d.new_value = 'copied data' AND h.panel_id = " & PanelOf(target))))
    End Sub
End Class
