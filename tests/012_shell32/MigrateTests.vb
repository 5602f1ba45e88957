
' Customers > Migrate Account, run as the program joins it (frmMDI's context menu > Frmcustomer.cmdMigrate >
' frmGenericMigrate), on an account of its own on panel 555 (seeded), which the Generic release moves to panel 565.
Public Class MigrateTests
    <Fact> Public Sub MigrateAccount_ChangesThePanelType()
        Dim id = ShellFormsTests.NewAccount("A00014", 1)
        Dim panel = CInt(Sql("SELECT panel_id FROM subscriber WHERE account_id = " & id))
        Sql("UPDATE panel SET panel_type_rev_id = 30 WHERE panel_id = " & panel)
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("frmGenericMigrate") = Sub(x)
                                         CType(ShellFormsTests.Ctl(x, "cmbMigrateTOPanelName"), ComboBox).SelectedIndex = 0
                                         CType(ShellFormsTests.Ctl(x, "cmdok"), Button).PerformClick()
                                     End Sub
        ' The edition flag as startup sets it from the seeded release (Generic).
        Dim glob = MdiTests.Shell.GetType("shell32.GLOBAL_Renamed", True)
        glob.GetMethod("Initialize_Company_Build", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Assert.True(CBool(glob.GetField("g_IsNorvibex").GetValue(Nothing)))
        Try
            Dim msgs = MdiTests.RunMdi(Sub(m)
                                           ShellFormsTests.SelectCustomer(m, id)
                                           MdiTests.Click(m, "mnuMigrateAccount")
                                       End Sub, steps)
            Assert.Contains("Migration Completed!", msgs)
            Assert.Equal(40, CInt(Sql("SELECT panel_type_rev_id FROM panel WHERE panel_id = " & panel)))
        Finally
            glob.GetField("g_IsNorvibex").SetValue(Nothing, False)
            Sql("DELETE FROM subscriber WHERE account_id = " & id)
            Sql("DELETE FROM panel_e2 WHERE panel_id = " & panel)
            Sql("DELETE FROM panel WHERE panel_id = " & panel)
        End Try
    End Sub

    ' Tools > Compass Server Configuration (shown for the International release with company 106 active on a server
    ' install) > Save: the eight settings are written to Global_Feature.
    <Fact> Public Sub ServerConfigurationSave_WritesTheSettings()
        Dim glob = MdiTests.Shell.GetType("shell32.GLOBAL_Renamed", True)
        glob.GetField("g_IsIntl").SetValue(Nothing, True)
        glob.GetField("g_IsPAC").SetValue(Nothing, True)
        Dim values = {"http://localhost/sms", "10", "5", "3", "4", "http://localhost/reports", "Reports", "100"}
        Dim boxes = {"txt_URL", "txt_retry_intrval", "txt_rfrsh_intrval", "txt_retry_count", "txt_Max_btch_allwd", "txtRprtSrvrURL", "txtRprtpath", "txtMaxSentitemstoDisp"}
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("DS_Configuration") = Sub(x)
                                        For i = 0 To 7 : ShellFormsTests.Ctl(x, boxes(i)).Text = values(i) : Next
                                        CType(ShellFormsTests.Ctl(x, "btn_Save"), Button).PerformClick()
                                    End Sub
        Try
            Dim msgs = MdiTests.RunMdi(Sub(m)
                                           Dim item = CType(m.GetType().GetField("_ConfigureDataserverToolStripMenuItem", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m), ToolStripMenuItem)
                                           Assert.True(item.Available)
                                           item.PerformClick()
                                       End Sub, steps)
            Assert.Contains(msgs, Function(t) t.StartsWith("Data Updated Successfully."))
            Assert.Equal(String.Join(",", values), CStr(Sql("SELECT GROUP_CONCAT(Feature_Value ORDER BY Feature_ID) FROM Global_Feature WHERE Feature_ID IN (1,2,3,4,5,7,8,9)")))
        Finally
            glob.GetField("g_IsIntl").SetValue(Nothing, False)
            glob.GetField("g_IsPAC").SetValue(Nothing, False)
            Sql("UPDATE Global_Feature SET Feature_Value = '0'")
            ' The start-up writes the PAC captions to the station when both flags are set.
            Sql("UPDATE station SET User_field1_caption = 'User Field 1', User_field2_caption = 'User Field 2' WHERE Station_ID = 1")
        End Try
    End Sub
End Class
