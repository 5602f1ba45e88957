
' Customer Detail through clsSubscriberTools as 012 calls it (Frmcustomer.SubscriberDetail.vb, Frmcustomer.ViewLogAndDelete.vb).
Public Class SubscriberToolsTests

    ' A receiver group of its own for each run, so account 1234 is free in it.
    Friend Shared Function Rcvr(ByVal prefix As String) As String
        ' Appends the last five digits of the tick count, zero-padded, e.g. prefix "T" and ticks
        ' ending 0042137 give "T42137". Tests take Right(r, 5) of this for MACs, so the five
        ' digits are relied on.
        Return prefix & (DateTime.Now.Ticks Mod 100000).ToString("D5")
    End Function

    ' Raises Activated as a window manager does when the dialog comes up (Xvfb runs none, so Mono never raises it).
    Friend Shared Sub Activate(ByVal f As Form)
        ' OnActivated is protected, so it is reached by reflection with NonPublic Or Instance and
        ' invoked with EventArgs.Empty as its one argument.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
    End Sub

    ' Opens Customer Detail for the account (0 = add), runs the step on it and returns the tool.
    Friend Shared Function Detail(ByVal id As Integer, ByVal stepAction As Action(Of Object), Optional ByVal messages As List(Of String) = Nothing) As GUISubscriberTools.clsSubscriberTools
        Dim sess = AdminSession()
        Dim tools As New GUISubscriberTools.clsSubscriberTools
        ' The form's Activated handlers run before the step, so an opened account's fields are
        ' already filled when the step reads or changes them.
        Call If(messages, New List(Of String)).AddRange(ModalForm.Run("frmCustomerAdd", Sub() tools.ShowDetailForm(sess, id, New PanelServer.clsSubscriber),
                      Sub(f)
                          Activate(f)
                          stepAction(f)
                      End Sub))
        ' The tool is returned rather than an id, so callers can read New_AccontID or other state
        ' after the dialog has closed.
        Return tools
    End Function

    ' Adds account 1234 of panel type 10 in the receiver group (and the mass-download job) and returns its account id
    ' (0 when refused). With a MAC: on the network panel Panel 565, chosen in its list as a user does, with that MAC.
    Friend Shared Function AddAccount(ByVal r As String, Optional ByVal messages As List(Of String) = Nothing, Optional ByVal job As String = Nothing, Optional ByVal mac As String = Nothing) As Integer
        ' Passing 0 opens the form in add mode. The panel type is set before the name combo is
        ' used or any text is typed.
        Return Detail(0, Sub(f)
                             f.ctlPanelsList1.panel_type_rev_id = 10
                             If mac IsNot Nothing Then
                                 ' The panel list's first child control is taken as the name
                                 ' combo. If "Panel 565" is not in its items, IndexOf gives -1 and
                                 ' the combo is left with no selection.
                                 Dim names As ComboBox = f.ctlPanelsList1.Controls(0)
                                 names.SelectedIndex = names.Items.IndexOf("Panel 565")
                                 f.txtMACAddr.Text = mac
                             End If
                             f.txtReceiver.Text = r
                             f.txtAccount.Text = "1234"
                             f.txtLastName.Text = "ADDED"
                             ' When no job is given, cmbgroup keeps whatever the form put in it.
                             If job IsNot Nothing Then f.cmbgroup.Text = job
                             f.btnmodifyok.PerformClick()
                         End Sub, messages).New_AccontID
    End Function

    <Fact> Public Sub Add_WritesTheSubscriber()
        Dim r = Rcvr("T")
        ' A group with a CS phone (as A01001 has): the add writes it into the new panel's image.
        Sql("INSERT INTO Receiver_CS_Phones (Receiver_Group, CS_Phone) VALUES ('" & r & "', '5550000')")
        ' The MAC typed is "A" plus r's five digits, e.g. r "T42137" gives "A42137".
        Dim id = AddAccount(r, mac:="A" & Right(r, 5))
        Sql("DELETE FROM Receiver_CS_Phones WHERE Receiver_Group = '" & r & "'")
        Assert.True(id > 0)
        ' Feature 390 of the new account's panel image is read through Decode and turned into
        ' ASCII. It must begin with the group's CS phone.
        Assert.StartsWith("5550000", Text.Encoding.ASCII.GetString(New DECODEUTILLib.Decode().GetGlobalFeature(id, 390)))
        Assert.Equal("ADDED", CStr(Sql("SELECT last_name FROM subscriber WHERE account_id = " & id)))
        Assert.Equal(r, CStr(Sql("SELECT receiver_group FROM subscriber WHERE account_id = " & id)))
        ' The stored MAC is the typed value behind the prefix "00D02D", e.g. "00D02DA42137".
        Assert.Equal("00D02DA" & Right(r, 5), CStr(Sql("SELECT NetworkDeviceMACAddr FROM panel p JOIN subscriber s ON s.panel_id = p.panel_id WHERE account_id = " & id)))
        ' Reopening the account checks that the network MAC box is shown for a panel that has a
        ' MAC.
        Detail(id, Sub(f) Assert.True(f.vseMACNet.Visible))
    End Sub

    <Fact> Public Sub Add_RefusesAnAccountThatExists()
        Dim r = Rcvr("T")
        AddAccount(r)
        Dim messages As New List(Of String)
        ' The second add reuses the same group and account 1234, so it collides with the first.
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
                      ' The account number 12345 is one digit longer than the 1234 that AddAccount
                      ' uses.
                      f.txtAccount.Text = "12345"
                      f.btnmodifyok.PerformClick()
                  End Sub, messages)
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM subscriber WHERE receiver_group = '" & r & "'")))
        Assert.Contains("digit", Assert.Single(messages))
    End Sub

    <Fact> Public Sub Modify_UpdatesTheSubscriber()
        Dim id = AddAccount(Rcvr("T"))
        Detail(id, Sub(f)
                       Assert.Equal("ADDED", f.txtLastName.Text)
                       ' The OK/modify button must be visible when an existing account is opened.
                       Assert.True(f.btnmodifyok.Visible)
                       f.txtLastName.Text = "CHANGED"
                       f.btnmodifyok.PerformClick()
                   End Sub)
        Assert.Equal("CHANGED", CStr(Sql("SELECT last_name FROM subscriber WHERE account_id = " & id)))
    End Sub

    <Fact> Public Sub Detail_ShowsTheCallerIDNameAndNumber()
        Dim id = AddAccount(Rcvr("C"))
        ' This is a MySQL multi-table UPDATE: it writes the caller-ID name and phone on the panel
        ' joined to this subscriber.
        Sql("UPDATE panel p JOIN subscriber s ON s.panel_id = p.panel_id SET p.CallerID_Name = 'CALLER', p.CallerID_Phone = '5551234' WHERE s.account_id = " & id)
        ' txtCallerID shows the name and the number on two lines, joined by CRLF.
        Detail(id, Sub(f) Assert.Equal("CALLER" & vbCrLf & "5551234", CType(f, Form).Controls.Find("txtCallerID", True)(0).Text))
    End Sub

    <Fact> Public Sub AddAndModify_AssignTheMassDownloadJob()
        Dim r = Rcvr("J")
        Dim messages As New List(Of String)
        Dim id = AddAccount(r, messages, "JOB1")
        Try
            ' Choosing "JOB1" must store group_id 1 on the subscriber.
            Assert.Equal(1, CInt(Sql("SELECT group_id FROM subscriber WHERE account_id = " & id)))
            ' AddToSubs keeps one status-3 placeholder of the panel type in the job.
            Assert.Equal(1, CInt(Sql("SELECT COUNT(*) FROM subscriber s JOIN panel p ON p.panel_id = s.panel_id WHERE s.group_id = 1 AND s.subscriber_status = 3 AND p.Panel_Type_Rev_ID = 10")))
            Detail(id, Sub(f)
                           Assert.Equal("JOB1", f.cmbgroup.Text)
                           ' Setting the group to "None" and saving must clear the assignment,
                           ' which shows up as a NULL group_id.
                           f.cmbgroup.Text = "None"
                           f.btnmodifyok.PerformClick()
                       End Sub, messages)
            ' One message list is shared by the add and the modify, so an empty list means neither
            ' step raised a message.
            Assert.Empty(messages)
            Assert.IsType(Of DBNull)(Sql("SELECT group_id FROM subscriber WHERE account_id = " & id))
        Finally
            ' The account and job 1's placeholder (receiver *00001), with their panel rows.
            Dim rows = " WHERE account_id = " & id & " OR receiver_group = '*00001'"
            ' panel_e2 and panel rows are removed first because their panel ids are selected
            ' through subscriber rows. The subscriber rows go last.
            For Each t In {"panel_e2", "panel"}
                Sql("DELETE FROM " & t & " WHERE panel_id IN (SELECT panel_id FROM subscriber" & rows & ")")
            Next
            Sql("DELETE FROM subscriber" & rows)
        End Try
    End Sub

    <Fact> Public Sub Print_PrintsTheCustomerPage()
        ' The seeded account A01001-1234, John Smith.
        Dim messages As New List(Of String)
        ' PrintDataValue is set on the tool before the form opens on account 1.
        Dim tools As New GUISubscriberTools.clsSubscriberTools With {.PrintDataValue = 1}
        ' PrintedText wraps the whole modal run, so the print triggered by btnPrint is captured as
        ' page text.
        Dim page = PrintedText(Sub() messages.AddRange(ModalForm.Run("frmCustomerAdd", Sub() tools.ShowDetailForm(AdminSession(), 1, New PanelServer.clsSubscriber),
                                                                     Sub(f)
                                                                         Activate(f)
                                                                         f.btnPrint.PerformClick()
                                                                     End Sub)))
        Assert.Empty(messages)
        ' The field values in their boxes.
        For Each value In {"A01001", "1234", "Smith", "John"}
            Assert.Contains(value, page)
        Next
    End Sub

    ' Opens Customer Detail of a Piranha site (0 = add) as 012 Frmcustomer.SubscriberDetail.vb:74 does and runs the step on it.
    Private Shared Sub SiteDetail(ByVal id As Integer, ByVal stepAction As Action(Of Object), Optional ByVal messages As List(Of String) = Nothing)
        Dim sess = AdminSession()
        ' Unlike Detail, no tool is kept, because the test finds the site id in site_details
        ' afterwards.
        Call If(messages, New List(Of String)).AddRange(ModalForm.Run("frmCustomerAdd", Sub() Call New GUISubscriberTools.clsSubscriberTools().ShowDetailFormPiranha(sess, id, New PanelServer.clsSiteDetails),
                                               Sub(f)
                                                   Activate(f)
                                                   stepAction(f)
                                               End Sub))
    End Sub

    <Fact> Public Sub AddAndModifySite_WritesTheSite()
        Dim r = Rcvr("S")
        Dim messages As New List(Of String)
        SiteDetail(0, Sub(f)
                          f.ctlPanelsList1.panel_type_rev_id = 905
                          f.txtReceiver.Text = r
                          f.txtAccount.Text = "1234"
                          f.txtfirstName.Text = "CONTACT"
                          f.btnmodifyok.PerformClick()
                      End Sub, messages)
        Assert.Empty(messages)
        ' The site is looked up by site_name equal to r, so the receiver typed on the form is
        ' stored as the site name.
        Dim id = CInt(Sql("SELECT AM_Site_ID FROM site_details WHERE site_name = '" & r & "'"))
        Assert.Equal("CONTACT", CStr(Sql("SELECT contact_name FROM site_details WHERE AM_Site_ID = " & id)))
        SiteDetail(id, Sub(f)
                           Assert.Equal("CONTACT", f.txtfirstName.Text)
                           f.txtfirstName.Text = "CHANGED"
                           Dim ip = CType(f, Form).Controls.Find("txtEthernetIPAddress", True)(0)
                           Assert.Equal("000.000.000.000", ip.Text)
                           ip.Text = "010.000.000.001"
                           f.btnmodifyok.PerformClick()
                       End Sub, messages)
        Assert.Empty(messages)
        Assert.Equal("CHANGED", CStr(Sql("SELECT contact_name FROM site_details WHERE AM_Site_ID = " & id)))
        Assert.Equal("10.0.0.1", CStr(Sql("SELECT CONCAT_WS('.', Remote_IP_Address1, Remote_IP_Address2, Remote_IP_Address3, Remote_IP_Address4) FROM site_details WHERE AM_Site_ID = " & id)))
        DropSite(id)
    End Sub

    ' Deletes the site with the rows written beside it (its ComPiranha_Site row comes from a trigger).
    Friend Shared Sub DropSite(ByVal id As Integer)
        ' Site_Details is deleted last, after the rows written beside it.
        For Each t In {"ComPiranha_Site", "Site_User_Fields", "Site_Details"}
            Sql("DELETE FROM " & t & " WHERE AM_Site_ID = " & id)
        Next
    End Sub
End Class
