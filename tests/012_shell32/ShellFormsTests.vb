
' Jobs of 012's forms that write data or files, run through the forms' own code. The shell's classes are Friend in
' Download32.exe, so they are made by reflection and driven late bound and through their controls.
Public Class ShellFormsTests
    Private Shared ReadOnly Shell As Assembly = Assembly.Load("Download32")

    Shared Sub New()
        SetGlobal("gStrDownloadRead", "DSN=SQLCompass;UID=sa;PWD=;")
        SetGlobal("gStrFixedRead", "DSN=Fixed2k;UID=sa;PWD=;")
        Dim sess = AdminSession()
        SetGlobal("gobjSession", sess)
        SetGlobal("gObjCurrentOperator", sess.Operator_Renamed)
    End Sub

    Private Shared Sub SetGlobal(ByVal name As String, ByVal value As Object)
        Shell.GetType("shell32.GLOBAL_Renamed", True).GetField(name).SetValue(Nothing, value)
    End Sub

    Friend Shared Function NewForm(ByVal name As String) As Form
        Return CType(Activator.CreateInstance(Shell.GetType("shell32." & name, True), True), Form)
    End Function

    Friend Shared Function Ctl(ByVal f As Object, ByVal name As String) As Control
        Return CType(f, Control).Controls.Find(name, True)(0)
    End Function

    Friend Shared Function CallPrivate(ByVal o As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(o, args)
    End Function

    ' Zone alpha mapping > Edit: frmZoneAlphaMapping hands the row's mapping id to frmAlphaMap, which must keep it as the
    ' key and write the chosen word's alpha number (words: FRONT = 1 in group 47).
    <Fact> Public Sub AlphaMapEdit_WritesTheWordsAlphaNumber()
        Sql("DELETE FROM Zone_Alpha_Mapping WHERE mapping_id = 900")
        Sql("INSERT INTO Zone_Alpha_Mapping VALUES (900, 47, 'T900', 'FRONT', 7)")
        Dim f As Object = NewForm("frmAlphaMap")
        f.nState = 2 : f.nGrpId = 47 : f.strAlpha = "FRONT" : f.strFocus = "T900" : f.nAlphaNo = 900
        ModalForm.Run("frmAlphaMap", Sub() f.ShowDialog(), Sub(x)
                                                             Ctl(x, "txtZoneVal").Text = "T900B"
                                                             x.btnConfigure.PerformClick()
                                                         End Sub)
        Assert.Equal("T900B", CStr(Sql("SELECT focus_point_desc FROM Zone_Alpha_Mapping WHERE mapping_id = 900")))
        Assert.Equal(1, CInt(Sql("SELECT zone_alpha_num FROM Zone_Alpha_Mapping WHERE mapping_id = 900")))
    End Sub

    ' Zone alpha mapping > Add: the description typed and the word chosen become a mapping of the panel group (TYCMSM128,
    ' 47) with the word's alpha number.
    <Fact> Public Sub AlphaMapAdd_AddsTheMapping()
        Sql("DELETE FROM Zone_Alpha_Mapping WHERE focus_point_desc = 'T901'")
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("frmAlphaMap") = Sub(x)
                                   Ctl(x, "txtZoneVal").Text = "T901"
                                   Ctl(x, "cmbZoneVal").Text = "FRONT"
                                   x.btnConfigure.PerformClick()
                               End Sub
        Dim f = CType(MdiTests.DefaultForm("frmZoneAlphaMapping"), Form)
        ModalForm.Run("frmZoneAlphaMapping", Sub() f.ShowDialog(), Sub(x) CType(Ctl(x, "btn_Add"), Button).PerformClick(), steps:=steps)
        Assert.Equal(1, CInt(Sql("SELECT zone_alpha_num FROM Zone_Alpha_Mapping WHERE focus_point_desc = 'T901' AND word_group_id = 47 AND alpha_word = 'FRONT'")))
        Sql("DELETE FROM Zone_Alpha_Mapping WHERE focus_point_desc = 'T901'")
    End Sub

    ' Zone alpha mapping, a search that finds nothing, Delete: nothing is asked and the form stays usable.
    <Fact> Public Sub AlphaMapDelete_WithNoRowsAsksNothing()
        Dim f = CType(MdiTests.DefaultForm("frmZoneAlphaMapping"), Form)
        Dim messages = ModalForm.Run("frmZoneAlphaMapping", Sub() f.ShowDialog(), Sub(x)
                                                                                     Ctl(x, "txtFocusSearch").Text = "NO SUCH T902"
                                                                                     CType(Ctl(x, "btnSearch"), Button).PerformClick()
                                                                                     CType(Ctl(x, "btn_Delete"), Button).PerformClick()
                                                                                 End Sub)
        Assert.Empty(messages)
    End Sub

    ' Reports > Installer Code: one row per active account whose panel image holds user code 1 (here a feature row for
    ' user codes on revision 10 and one account whose stored image carries 4321 there).
    <Fact> Public Sub InstallerCodeReport_WritesEachAccountsCode()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "InstallerCode" & Guid.NewGuid().ToString("N") & ".xls")
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=Fixed2k;UID=sa;PWD=;")
            cn.Open()
            Dim cmd As New System.Data.Odbc.OdbcCommand("INSERT IGNORE INTO Panel_Features (panel_type_rev_id, global_feature_id, Field_Number, Display_index, Global_group_ID, vb_start, vb_type_length, vb_structure, e2_byte_start, e2_nibble_length, e2_nibble_mask, e2_nibble_reverse, e2_nibble_binary, e2_nibble_upper, e2_bit_start, e2_bit_length, value_min, value_max, value_invalid, conversion_space, repeat_count, nibble_offset, bit_offset, default_value, decode_routine_id) VALUES (10, 2, 9, 9, 1, 0, 4, 0, 41, 4, 15, 0, 0, 1, 0, 0, 0, 15, 15, 0, 1, 0, 0, '0000', 1)", cn)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT IGNORE INTO [Global] (Global_Feature_ID, Description, English, Global_group_ID, hide_history) VALUES (2, 'User Code', 'User Code', 1, 0)"
            cmd.ExecuteNonQuery()
        End Using
        Dim e2(511) As Byte
        e2(40) = &H43 : e2(41) = &H21
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            Dim cmd As New System.Data.Odbc.OdbcCommand("UPDATE panel_e2 SET e2_new = NULL, e2_new_longbinary = ? WHERE panel_id = 1", cn)
            cmd.Parameters.AddWithValue("e2", e2)
            cmd.ExecuteNonQuery()
        End Using
        Dim f As Object = NewForm("FrmReports")
        Try
            ModalForm.Run("FrmReports", Sub() f.ShowDialog(), Sub(x) CallPrivate(x, "SaveUserReportDetails", 1), filePath:=file)
        Finally
            Sql("UPDATE panel_e2 SET e2_new_longbinary = NULL WHERE panel_id = 1")
            Using cn As New System.Data.Odbc.OdbcConnection("DSN=Fixed2k;UID=sa;PWD=;")
                cn.Open()
                Dim cmd As New System.Data.Odbc.OdbcCommand("DELETE FROM Panel_Features WHERE panel_type_rev_id = 10 AND global_feature_id = 2", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Try
        Dim text = IO.File.ReadAllText(file)
        Assert.Contains("Installer Code Report", text)
        Assert.Matches("1\tA01001-1234\t[^\t]*\t1\t4321", text)
    End Sub
    ' Reports > Accounts Information: the table goes to a workbook through the spreadsheet program, and it reads back.
    <Fact> Public Sub AccountsInformationExport_WritesAWorkbookThatReadsBack()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "AccountsInformation" & Guid.NewGuid().ToString("N") & ".xls")
        Dim ds As New DataSet
        ds.Tables.Add("Table")
        ds.Tables(0).Columns.Add("MacAddress") : ds.Tables(0).Columns.Add("ReceiverAccountId") : ds.Tables(0).Columns.Add("CSID")
        ds.Tables(0).Rows.Add("00:11:22:33:44:55", "1234", DBNull.Value)
        Dim f As Object = NewForm("FrmReports")
        f.ExportDatasetToExcel(ds, file)
        Dim ws = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(file).Worksheets(1)
        Assert.Equal("ReceiverAccountId", CStr(ws.Cells(1, 2).Value))
        Assert.Equal("00:11:22:33:44:55", CStr(ws.Cells(2, 1).Value))
        Assert.Equal("1234", CStr(ws.Cells(2, 2).Value))
    End Sub
    ' File > Device or Computer IP Name > Add: the dialog writes the device name with its address.
    <Fact> Public Sub DeviceIPMapAdd_WritesTheMapping()
        Sql("DELETE FROM Device_IPAddress WHERE IPAddress = '10.1.2.3' OR Device = 'TESTDEV'")
        Dim f As Object = NewForm("FrmDevIPMap")
        f.State = 1
        ModalForm.Run("FrmDevIPMap", Sub() f.ShowDialog(), Sub(x)
                                                             Ctl(x, "Device").Text = "TESTDEV"
                                                             Ctl(x, "edTransIPAddr").Text = "10.1.2.3"
                                                             CType(Ctl(x, "btn_Ok"), Button).PerformClick()
                                                         End Sub)
        Assert.Equal("10.1.2.3", CStr(Sql("SELECT IPAddress FROM Device_IPAddress WHERE Device = 'TESTDEV'")))
    End Sub
    ' Opens the customer list from the main window's toolbar and selects the account's row; returns the customer form.
    Friend Shared Function SelectCustomer(ByVal m As Object, ByVal id As Integer) As Object
        m.toolbarCustomer.PerformClick()
        Dim c = MdiTests.DefaultForm("Frmcustomer")
        CType(Ctl(c, "tg_customer"), DataGridView).Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Account_id").Value) = id).Selected = True
        Return c
    End Function
    ' A customer of its own (panel revision 10, no mass-download job) in the given status; returns its account id.
    Friend Shared Function NewAccount(ByVal receiver As String, ByVal status As Integer) As Integer
        Using cn As New System.Data.Odbc.OdbcConnection("DSN=SQLCompass;UID=sa;PWD=;")
            cn.Open()
            Dim cmd As New System.Data.Odbc.OdbcCommand("DELETE FROM subscriber WHERE receiver_group = ?", cn)
            cmd.Parameters.AddWithValue("r", receiver)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO panel (panel_type_rev_id, e2_file, new_upload) VALUES (10, 'e20001.mdb', 0)"
            cmd.Parameters.Clear()
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO panel_e2 (panel_id) VALUES (LAST_INSERT_ID())"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "INSERT INTO subscriber (panel_id, receiver_group, account_number, subscriber_status, last_name, class_id, date_entered, date_modify) VALUES (LAST_INSERT_ID(), ?, '0001', ?, 'TEST', 1, NOW(), NOW())"
            cmd.Parameters.AddWithValue("r", receiver)
            cmd.Parameters.AddWithValue("s", status)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "SELECT LAST_INSERT_ID()"
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    ' Customers > Delete > Delete All Displayed over a Piranha site (revision 905) whose site name and account number a
    ' deleted site holds: the site stays, with the message that such accounts are to be purged first.
    <Fact> Public Sub DeleteAllDisplayed_KeepsASiteThatADeletedSiteRepeats()
        Sql("INSERT INTO Site_Details (account_number, Site_Name, Panel_Family, Panel_Model, Panel_Version, Remote_IP_Address1, Remote_IP_Address2, Remote_IP_Address3, Remote_IP_Address4, Record_Deleted) VALUES ('8002', 'A00018', 14, 96, 100, 10, 0, 0, 1, 1), ('8002', 'A00018', 14, 96, 100, 10, 0, 0, 1, 0)")
        Dim id = CInt(Sql("SELECT AM_Site_ID FROM Site_Details WHERE Site_Name = 'A00018' AND Record_Deleted = 0"))
        Sql("INSERT INTO Site_User_Fields (AM_Site_ID) VALUES (" & id & ")")
        Dim shown As New DataSet
        shown.Tables.Add().Columns.Add("Account_ID")
        shown.Tables(0).Columns.Add("panel_type_rev_id")
        shown.Tables(0).Rows.Add(id, 905)
        SetGlobal("gobjSession", AdminSession())
        Try
            Dim msgs = ModalForm.Run(Nothing, Sub() Shell.GetType("shell32.Subscribers", True).GetMethod("IterateSubscriberRecordset_pri").Invoke(Nothing, {shown, CShort(2)}), Nothing)
            Assert.Equal(0, CInt(Sql("SELECT Record_Deleted FROM Site_Details WHERE AM_Site_ID = " & id)))
            Assert.Contains(msgs, Function(m) m.StartsWith("Some of the accounts are not deleted"))
        Finally
            Sql("DELETE FROM ComPiranha_Site WHERE AM_Site_ID IN (SELECT AM_Site_ID FROM Site_Details WHERE Site_Name = 'A00018')")
            Sql("DELETE FROM Site_User_Fields WHERE AM_Site_ID = " & id)
            Sql("DELETE FROM Site_Details WHERE Site_Name = 'A00018'")
        End Try
    End Sub

    ' Tools > Restore/Purge Customer > Restore: the deleted customer comes back (status 1).
    <Fact> Public Sub RestoreCustomer_BringsTheAccountBack()
        Dim id = NewAccount("A00013", 0)
        Try
            MdiTests.RunMdi(Sub(m)
                                ' Runs once the dialog (which has no Name to find it by) pumps messages.
                                m.BeginInvoke(New Action(Sub()
                                                             Dim x As Object = Application.OpenForms.Cast(Of Form).First(Function(f) f.GetType().Name = "frmdelete")
                                                             Dim g As DataGridView = x.tg_deleted
                                                             g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Account_ID").Value) = id).Cells(0)
                                                             x.cmdRestore.PerformClick()
                                                             x.Close()
                                                         End Sub))
                                m.mnurestore_Click(Nothing, EventArgs.Empty)
                            End Sub)
            Assert.Equal(1, CInt(Sql("SELECT subscriber_status FROM subscriber WHERE account_id = " & id)))
        Finally
            Sql("DELETE FROM subscriber WHERE account_id = " & id)
        End Try
    End Sub
    ' Tools > Update DST to Download32.ini: the months and weeks chosen are written to the ini section.
    <Fact> Public Sub DstUpdate_WritesTheChosenDefaults()
        Dim ini As New SystemUtilityDNET.clsIniFile
        Dim before = ini.ini_get("New Daylight Saving Time Defaults", "Start Month", "3")
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("Frmdst") = Sub(x)
                              CType(Ctl(x, "_Cmbdstmonth_0"), ComboBox).SelectedIndex = 4
                              CType(Ctl(x, "btnupdate"), Button).PerformClick()
                          End Sub
        Try
            MdiTests.RunMdi(Sub(m) MdiTests.Click(m, "mnuDSTUpdateDownloadIni"), steps)
            Assert.Equal("4", ini.ini_get("New Daylight Saving Time Defaults", "Start Month", ""))
        Finally
            ini.ini_write("New Daylight Saving Time Defaults", "Start Month", before)
        End Try
    End Sub
    ' Tools > Update DST: a default that Download32.ini lacks is taken from the older download.ini and kept.
    <Fact> Public Sub Dst_TakesAMissingDefaultFromTheOlderIni()
        Dim ini As New SystemUtilityDNET.clsIniFile
        Dim before = ini.ini_get("New Daylight Saving Time Defaults", "Start Month", "3")
        Dim shown As Integer
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("Frmdst") = Sub(x) shown = CType(Ctl(x, "_Cmbdstmonth_0"), ComboBox).SelectedIndex
        ini.ini_write("New Daylight Saving Time Defaults", "Start Month", Nothing)
        ini.ini_write_16("New Daylight Saving Time Defaults", "Start Month", "5")
        Try
            MdiTests.RunMdi(Sub(m) MdiTests.Click(m, "mnuDSTUpdateDownloadIni"), steps)
            Assert.Equal(5, shown)
            Assert.Equal("5", ini.ini_get("New Daylight Saving Time Defaults", "Start Month", ""))
        Finally
            ini.ini_write("New Daylight Saving Time Defaults", "Start Month", before)
            ini.ini_write_16("New Daylight Saving Time Defaults", "Start Month", Nothing)
        End Try
    End Sub
    ' Options > Language > OK: the chosen language is written to Frontshell.ini and download.ini (the Windows folder).
    <Fact> Public Sub LanguageSelect_WritesTheChosenLanguage()
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmLanguageSelect") = Sub(x)
                                         CType(Ctl(x, "ListLanguage"), ListBox).SelectedIndex = 0
                                         CType(Ctl(x, "btnOk"), Button).PerformClick()
                                     End Sub
        SystemUtilityDNET.clsIniFile.WritePrivateProfileString("Language", "Language", "none", "download.ini")
        SystemUtilityDNET.clsIniFile.WritePrivateProfileString("SETTINGS", "Chosen-Language", "none", "Frontshell.ini")
        MdiTests.RunMdi(Sub(m) MdiTests.Click(m, "mnuLang"), steps)
        Dim lang As String = "", chosen As String = ""
        SystemUtilityDNET.clsIniFile.GetPrivateProfileString("Language", "Language", "", lang, 255, "download.ini")
        SystemUtilityDNET.clsIniFile.GetPrivateProfileString("SETTINGS", "Chosen-Language", "", chosen, 255, "Frontshell.ini")
        Assert.Equal("English", lang)
        Assert.Equal("English", chosen)
    End Sub
    ' Tools > RF Jamming: a Lynx search lists the seeded Lynx account 3 (its image's jamming feature 2064 is 0); checked
    ' and configured, its image gets the setting, so the next search lists it no more.
    <Fact> Public Sub RFJammingConfigure_EnablesJammingOnTheLynxAccount()
        Sql("UPDATE panel_e2 SET E2_New = REPEAT(X'00', 16) WHERE panel_id = 3")
        Dim before, after As Integer
        Dim messages As List(Of String)
        Try
            messages = ModalForm.Run("frmRFJamming", Sub() NewForm("frmRFJamming").ShowDialog(),
                          Sub(x)
                              Dim grid = CType(Ctl(x, "DgRFJamming"), DataGridView)
                              CType(Ctl(x, "chkLynx"), CheckBox).Checked = True
                              CType(Ctl(x, "btnsearch"), Button).PerformClick()
                              before = grid.Rows.Count
                              grid.Rows(0).Cells(2).Value = True
                              CType(Ctl(x, "btnConfigure"), Button).PerformClick()
                              CType(Ctl(x, "btnsearch"), Button).PerformClick()
                              after = grid.Rows.Count
                          End Sub)
        Finally
            Sql("UPDATE panel_e2 SET E2_New = REPEAT(X'00', 16) WHERE panel_id = 3")
        End Try
        Assert.Equal(1, before)
        Assert.Contains(messages, Function(m) m.StartsWith("RF Jamming Configuration has been updated"))
        Assert.Equal(0, after)
    End Sub

    ' Mass Download Jobs > Add: the name typed in the dialog becomes a new job.
    <Fact> Public Sub MdlJobAdd_CreatesTheJob()
        Sql("DELETE FROM Groupname WHERE Groupname = 'T12ADD'")
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("frmMDLAdd") = Sub(x)
                                 x.txtCreate.Text = "T12ADD"
                                 x.btnOK.PerformClick()
                             End Sub
        Try
            MdiTests.RunMdi(Sub(m)
                                MdiTests.Click(m, "ToolBarScheduledJobs")
                                MdiTests.DefaultForm("Frmcustomer").btnMDLAdd.PerformClick()
                            End Sub, steps)
            Assert.Equal(1, CInt(Sql("SELECT status FROM Groupname WHERE Groupname = 'T12ADD'")))
        Finally
            Sql("DELETE FROM Groupname WHERE Groupname = 'T12ADD'")
        End Try
    End Sub

    ' Mass Download Jobs > Delete: the job picked in the list is marked deleted (status 0).
    <Fact> Public Sub MdlJobDelete_MarksTheSelectedJobDeleted()
        Sql("DELETE FROM Groupname WHERE Groupname = 'T12DEL'")
        Sql("INSERT INTO Groupname (Groupname, status) VALUES ('T12DEL', 1)")
        Try
            MdiTests.RunMdi(Sub(m)
                                MdiTests.Click(m, "ToolBarScheduledJobs")
                                Dim c = MdiTests.DefaultForm("Frmcustomer")
                                Dim g = CType(Ctl(c, "tg_group"), DataGridView)
                                g.CurrentCell = g.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value).Trim() = "T12DEL").Cells(0)
                                c.btndelete1.PerformClick()
                            End Sub)
            Assert.Equal(0, CInt(Sql("SELECT status FROM Groupname WHERE Groupname = 'T12DEL'")))
        Finally
            Sql("DELETE FROM Groupname WHERE Groupname = 'T12DEL'")
        End Try
    End Sub
End Class

' The customer form's own jobs, in a process of their own: the mass-download tests above leave the shared customer
' form in the jobs view.
Public Class CustomerFormTests
    ' Customers > Delete (selected customer): the row picked in the grid is the one deleted (status 0).
    <Fact> Public Sub DeleteCustomer_DeletesTheSelectedRow()
        Dim id = ShellFormsTests.NewAccount("A00012", 1)
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("frmOptions") = Sub(x) x.btnOk.PerformClick()
        Try
            MdiTests.RunMdi(Sub(m)
                                ShellFormsTests.SelectCustomer(m, id).calldelete()
                            End Sub, steps)
            Assert.Equal(0, CInt(Sql("SELECT subscriber_status FROM subscriber WHERE account_id = " & id)))
        Finally
            Sql("DELETE FROM subscriber WHERE account_id = " & id)
        End Try
    End Sub

    ' Customers > Delete (selected customer) of an ordinary account whose panel's id (905) is also the Piranha
    ' revision's id: the account itself is deleted.
    <Fact> Public Sub DeleteCustomer_OnPanel905DeletesTheAccount()
        Sql("INSERT INTO panel (panel_id, panel_type_rev_id, e2_file) VALUES (905, 10, 'e20001.mdb'); INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, msg_enable) VALUES (905, 905, 'A00905', '0905', 1, 0)")
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("frmOptions") = Sub(x) x.btnOk.PerformClick()
        Try
            MdiTests.RunMdi(Sub(m)
                                m.toolbarCustomer.PerformClick()
                                MdiTests.DefaultForm("Frmcustomer").RefreshMe()
                                ShellFormsTests.SelectCustomer(m, 905).calldelete()
                            End Sub, steps)
            Assert.Equal(0, CInt(Sql("SELECT subscriber_status FROM subscriber WHERE account_id = 905")))
        Finally
            Sql("DELETE FROM subscriber WHERE account_id = 905; DELETE FROM panel WHERE panel_id = 905")
        End Try
    End Sub
End Class

' The sort list on a customer form of its own process.
Public Class CustomerSortTests
    ' Customers, sort 11 - Last Communication Date, All Accounts, over more than a page (1024) of accounts: the first page
    ' holds the account of the earliest last communication (Date_Order), though its second user field sorts last.
    <Fact> Public Sub LastCommunicationSort_PagesByLastCommunication()
        Sql("INSERT INTO panel (panel_id, panel_type_rev_id, e2_file) SELECT seq, 10, 'e20001.mdb' FROM seq_5000_to_6024; " &
            "INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status, user_field2, date_modify, msg_enable) " &
            "SELECT seq, seq, 'S11000', seq, 1, IF(seq = 5000, 'ZZZ', 'A'), IF(seq = 5000, '2000-01-01', '2025-01-01'), 0 FROM seq_5000_to_6024")
        Dim shown As New List(Of Integer)
        Try
            Assert.Empty(MdiTests.RunMdi(Sub(m)
                                             m.toolbarCustomer.PerformClick()
                                             Dim c = MdiTests.DefaultForm("Frmcustomer")
                                             c.cmbsort.SelectedIndex = 10
                                             Dim load = CType(c.GetType().GetField("_BackgroundWorker1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(c), ComponentModel.BackgroundWorker)
                                             While load.IsBusy : Application.DoEvents() : End While ' the opening's load is done
                                             MdiTests.Click(c, "cmdrefresh_1")
                                             shown.AddRange(CType(ShellFormsTests.Ctl(c, "tg_customer"), DataGridView).Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("Account_id").Value)))
                                         End Sub))
        Finally
            Sql("DELETE FROM subscriber WHERE account_id BETWEEN 5000 AND 6024; DELETE FROM panel WHERE panel_id BETWEEN 5000 AND 6024")
        End Try
        Assert.Contains(5000, shown)
    End Sub
End Class

' The grid's context menu on a customer form of its own process (one opening of the customer list per process).
Public Class CustomerContextMenuTests
    ' The grid's context menu > Copy (a 32-bit panel, revision 20) to a new panel: the selected row's panel is copied to the new account.
    <Fact> Public Sub ContextMenuCopy_AddsTheNewAccount()
        Dim id = ShellFormsTests.NewAccount("A00011", 1)
        Sql("UPDATE panel SET panel_type_rev_id = 20 WHERE panel_id = (SELECT panel_id FROM subscriber WHERE account_id = " & id & ")")
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmCustomerCopy") = Sub(f)
                                       CType(ShellFormsTests.Ctl(f, "ChkNewPanel"), CheckBox).Checked = True
                                       f.TxtTOReceiver.Text = "A00011N" : f.TxtTOAccount.Text = "0001"
                                       f.CmdOk.PerformClick()
                                   End Sub
        Try
            MdiTests.RunMdi(Sub(m)
                                ShellFormsTests.SelectCustomer(m, id)
                                MdiTests.Click(m, "mnuCopy")
                            End Sub, steps)
            Assert.Equal(20, CInt(Sql("SELECT p.panel_type_rev_id FROM subscriber s JOIN panel p ON p.panel_id = s.panel_id WHERE s.receiver_group = 'A00011N'")))
        Finally
            Sql("DELETE FROM subscriber WHERE receiver_group IN ('A00011', 'A00011N')")
        End Try
    End Sub
End Class

' A Piranha site on a customer form of its own process.
Public Class CustomerSiteTests
    ' Customers > Detail on a Piranha site (revision 905, 32-bit): the site's form opens with its contact, no 16-bit box.
    <Fact> Public Sub SiteDetail_OpensTheSiteForm()
        Sql("INSERT INTO Site_Details (account_number, Site_Name, Contact_Name, Panel_Family, Panel_Model, Panel_Version, Remote_IP_Address1, Remote_IP_Address2, Remote_IP_Address3, Remote_IP_Address4) VALUES ('8001', 'A00013', 'SITECONTACT', 14, 96, 100, 10, 0, 0, 1)")
        Dim id = CInt(Sql("SELECT AM_Site_ID FROM Site_Details WHERE Site_Name = 'A00013'"))
        Sql("INSERT INTO Site_User_Fields (AM_Site_ID) VALUES (" & id & ")")
        Dim contact As String = Nothing
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("frmCustomerAdd") = Sub(f) contact = f.txtfirstName.Text
        Try
            Dim msgs = MdiTests.RunMdi(Sub(m)
                                           m.toolbarCustomer.PerformClick()
                                           Dim c = MdiTests.DefaultForm("Frmcustomer")
                                           CType(ShellFormsTests.Ctl(c, "tg_customer"), DataGridView).Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Account_id").Value) = id AndAlso CInt(r.Cells("panel_type_rev_id").Value) = 905).Selected = True
                                           MdiTests.Click(c, "cmdSubscriberDetail")
                                       End Sub, steps)
            Assert.Empty(msgs)
            Assert.Equal("SITECONTACT", contact)
        Finally
            SubscriberToolsTests.DropSite(id)
        End Try
    End Sub
End Class

' The grid layout on a customer form of its own process (a form that a test before closed keeps no columns).
Public Class CustomerLayoutTests
    ' Customers, Options > Save checked: closing the form saves the grid's column widths for the operator, and the
    ' next opening lays the grid out with them.
    <Fact> Public Sub GridLayout_IsSavedOnCloseAndUsedOnOpen()
        Dim op = AdminSession().Operator_Renamed
        Dim before = op.PreferenceSubscriberGridLayout
        Dim saveBefore = op.PreferenceSave
        Dim width As Integer
        Try
            MdiTests.RunMdi(Sub(m)
                                If Not m.mnuOptionSave.Checked Then m.mnuOptionSave.PerformClick()
                                m.toolbarCustomer.PerformClick()
                                Dim c As Form = MdiTests.DefaultForm("Frmcustomer")
                                CType(ShellFormsTests.Ctl(c, "tg_customer"), DataGridView).Columns(1).Width = 137
                                c.Close()
                                m.toolbarCustomer.PerformClick()
                                width = CType(ShellFormsTests.Ctl(MdiTests.DefaultForm("Frmcustomer"), "tg_customer"), DataGridView).Columns(1).Width
                            End Sub)
            Assert.Contains(",137" & vbCrLf, op.PreferenceSubscriberGridLayout)
            Assert.Equal(137, width)
        Finally
            op.PreferenceSubscriberGridLayout = before
            op.PreferenceSave = saveBefore
        End Try
    End Sub
End Class

' The grid's context menu > Export Account, on a customer form of its own process.
Public Class CustomerExportTests
    ' The selected account is written to the .WDL file chosen, and the window gives back its normal cursor.
    <Fact> Public Sub ContextMenuExport_WritesTheAccountFile()
        Dim id = ShellFormsTests.NewAccount("A00010", 1)
        Dim file = IO.Path.Combine(NewFolder("shellexport"), "0001.WDL")
        Dim cursor As Cursor = Nothing
        Try
            Dim msgs = MdiTests.RunMdi(Sub(m)
                                           ShellFormsTests.SelectCustomer(m, id)
                                           MdiTests.Click(m, "mnuExportAccount")
                                           cursor = m.Cursor
                                       End Sub, filePath:=file)
            Assert.Empty(msgs)
            Assert.NotEqual(0L, New IO.FileInfo(file).Length)
            Assert.Equal(Cursors.Default, cursor)
        Finally
            Sql("DELETE FROM subscriber WHERE account_id = " & id)
        End Try
    End Sub
End Class

' Export Account onto a file that exists, on a customer form of its own process.
Public Class CustomerExportReplaceTests
    ' Export Account of the seeded account 1 onto a longer file of that name, replaced (Yes): the file holds the account
    ' only, none of the old bytes.
    <Fact> Public Sub ContextMenuExport_ReplacesALongerFile()
        Dim file = IO.Path.Combine(NewFolder("shellexport"), "1234.WDL")
        IO.File.WriteAllBytes(file, Enumerable.Repeat(CByte(&HEE), 1000000).ToArray())
        Dim msgs = MdiTests.RunMdi(Sub(m)
                                       ShellFormsTests.SelectCustomer(m, 1)
                                       MdiTests.Click(m, "mnuExportAccount")
                                   End Sub, filePath:=file)
        Assert.Single(msgs)
        Assert.InRange(New IO.FileInfo(file).Length, 1L, 999999L)
    End Sub
End Class

' Customers > Modify on a customer form of its own process.
Public Class CustomerModifyTests
    ' Customers > Modify on the account (beforeClick runs once it is selected): the start of the panel program that the
    ' child-program log took.
    Friend Shared Function ModifyLaunch(ByVal id As Integer, Optional ByVal beforeClick As Action = Nothing) As String
        Dim log = Environment.GetEnvironmentVariable("CHILD_PROGRAM_LOG")
        Dim before = If(IO.File.Exists(log), IO.File.ReadAllText(log).Length, 0)
        MdiTests.RunMdi(Sub(m)
                            Dim c = ShellFormsTests.SelectCustomer(m, id)
                            If beforeClick IsNot Nothing Then beforeClick()
                            MdiTests.Click(c, "cmdPanelModify")
                            Dim t = Now.AddSeconds(20)
                            While Now < t AndAlso Not (IO.File.Exists(log) AndAlso IO.File.ReadAllText(log).Length > before)
                                Application.DoEvents()
                            End While
                        End Sub)
        Return IO.File.ReadAllText(log).Substring(before)
    End Function

    ' A 32-bit panel (revision 20) while the e2file option lists revision 120 only: its panel program gets no e2file.
    <Fact> Public Sub Modify_GivesNoE2fileToARevisionTheListDoesNotHold()
        Dim id = ShellFormsTests.NewAccount("A00015", 1)
        Sql("UPDATE panel SET panel_type_rev_id = 20 WHERE panel_id = (SELECT panel_id FROM subscriber WHERE account_id = " & id & ")")
        Try
            Dim line = ModifyLaunch(id, Sub() MdiTests.Shell.GetType("shell32.GLOBAL_Renamed", True).GetField("m_strAppendE2fileOption").SetValue(Nothing, "120#"))
            Assert.Contains("PanelEeEditor.exe" & vbTab & id & ";", line)
            Assert.DoesNotContain("e2file", line)
        Finally
            Sql("DELETE FROM subscriber WHERE account_id = " & id)
        End Try
    End Sub
End Class

' Customers > Modify with the ini's supported panels, on a customer form of its own process.
Public Class CustomerModifySupportedPanelsTests
    ' The ini's supported panels #1#2#: a revision (20) of the second panel of the list gets e2file.
    <Fact> Public Sub Modify_GivesE2fileToARevisionOfASupportedPanel()
        Dim ini As New SystemUtilityDNET.clsIniFile
        Dim before = ini.ini_get("PanelSupported", "1", "")
        ini.ini_write("PanelSupported", "1", "#1#2#")
        Dim id = ShellFormsTests.NewAccount("A00016", 1)
        Sql("UPDATE panel SET panel_type_rev_id = 20 WHERE panel_id = (SELECT panel_id FROM subscriber WHERE account_id = " & id & ")")
        Try
            Assert.Contains(" e2file", CustomerModifyTests.ModifyLaunch(id))
        Finally
            ini.ini_write("PanelSupported", "1", before)
            Sql("DELETE FROM subscriber WHERE account_id = " & id)
        End Try
    End Sub
End Class
