
' Reports that write files, run through FrmReports' own code (helpers and session set-up from ShellFormsTests).
Public Class ReportsTests
    Private Shared Function Report(ByVal routine As String, Optional ByVal prepare As Action(Of Object) = Nothing, Optional ByVal args() As Object = Nothing, Optional ByVal form As Object = Nothing) As String
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), routine & Guid.NewGuid().ToString("N") & ".xls")
        Dim f As Object = If(form, ShellFormsTests.NewForm("FrmReports"))
        ModalForm.Run("FrmReports", Sub() f.ShowDialog(), Sub(x)
                                                              If prepare IsNot Nothing Then prepare(x)
                                                              ShellFormsTests.CallPrivate(x, routine, If(args, New Object() {}))
                                                          End Sub, filePath:=file)
        Return IO.File.ReadAllText(file)
    End Function

    ' Reports > Panel Details: one row per panel type in use (by name), with its count of active accounts.
    <Fact> Public Sub PanelDetailsReport_CountsTheAccountsOfEachPanelType()
        Dim active = CInt(Sql("SELECT COUNT(*) FROM CompiranhaView WHERE subscriber_status = 1 AND panel_type_rev_id = 10"))
        Dim text = Report("SavePanelDetails")
        Assert.Contains("Panels / Accounts Report", text)
        Assert.Matches("\n\d+\tPanel One-Rev 1\t10\t" & active & "\t", text)
    End Sub

    ' Reports > Unattended Job Reports (failure details): the report is written for the chosen date range.
    <Fact> Public Sub UnattendedJobReport_WritesTheFailureSections()
        Dim text = Report("SaveUnattendedReportDetails", Sub(x)
                                                                 Dim c = CType(ShellFormsTests.Ctl(x, "cboUnattended"), ComboBox)
                                                                 c.Items.Add("Focus Unatteded Job Failure Details") : c.SelectedIndex = 0
                                                                 CType(ShellFormsTests.Ctl(x, "CSDate1"), DateTimePicker).Value = Now.AddDays(-2)
                                                             End Sub)
        Assert.Contains("Unattended Scheduled Job Details", text)
        Assert.Contains("Total Number of failed jobs", text)
    End Sub

    ' Reports > Users > Focus users with text pasted into the From box: the user is asked for valid record values.
    <Fact> Public Sub FocusUsersReport_TextInTheRangeBox_AsksForValidValues()
        Dim messages = ModalForm.Run("FrmReports", Sub() ShellFormsTests.NewForm("FrmReports").ShowDialog(), Sub(x)
                                                                                                      CType(ShellFormsTests.Ctl(x, "txtfrm"), TextBox).Text = "1O"
                                                                                                      CType(ShellFormsTests.Ctl(x, "txtto"), TextBox).Text = "5"
                                                                                                      x.saveUserReportFocus()
                                                                                                  End Sub)
        Assert.Contains("Please enter valid 'From' and 'To' record values.", messages)
    End Sub

    ' Reports > RF Jamming Report > Lynx Panels (report 8): one row per Lynx account with its jamming state.
    <Fact> Public Sub RFJammingReport_ListsTheLynxAccountsState()
        Dim text = Report("SaveUserReportDetails", args:=New Object() {8})
        Assert.Contains("RF Jamming - Lynx Panels Report", text)
        Assert.Matches("1\tA01001-9012\tLynx[^\t]*\t1\tDisabled", text)
    End Sub

    ' Reports > Accounts Information after RF Jamming on the same form, as the shell shows it again: the seeded deleted
    ' customer on panel 565 (revision 40, which RF Jamming does not list) is exported with its MAC address.
    <Fact> Public Sub AccountsInformation_AfterRFJamming_ListsTheMacAddressPanel()
        Dim f As Object = ShellFormsTests.NewForm("FrmReports")
        Report("SaveUserReportDetails", args:=New Object() {8}, form:=f)
        Assert.Contains("001122334455", Report("FillCSIDReport", form:=f))
    End Sub

    ' The edition comes from the fixed Releases table at start-up (GLOBAL_Renamed Initialize_Company_Build): the seeded
    ' 'Generic' release adds the RF jamming and accounts information reports to every edition's two.
    <Fact> Public Sub GenericRelease_OffersTheRFJammingReport()
        Dim globals = Assembly.Load("Download32").GetType("shell32.GLOBAL_Renamed", True)
        globals.GetMethod("Initialize_Company_Build", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Dim items As New List(Of String)
        ModalForm.Run("FrmReports", Sub() ShellFormsTests.NewForm("FrmReports").ShowDialog(),
                      Sub(x) items.AddRange(CType(ShellFormsTests.Ctl(x, "cboReportType"), ComboBox).Items.Cast(Of String)()))
        Assert.Equal(New String() {"Panel Details", "RF Jamming Report", "Accounts Information report", "CS Phone Number Report"}, items.ToArray())
    End Sub

    ' Reports > Duress Status (BRARANIX edition) generated from the Reports screen; onScreen is given the status screen.
    Private Shared Function RunDuressStatus(ByVal onScreen As Action(Of Object)) As List(Of String)
        Dim glob = MdiTests.Shell.GetType("shell32.GLOBAL_Renamed", True)
        glob.GetField("g_IsBRARANIX").SetValue(Nothing, True)
        Dim odbc = glob.GetField("gODBC").GetValue(Nothing)
        Dim steps As New Dictionary(Of String, Action(Of Object))
        steps("FrmReports") = Sub(x)
                                  CType(ShellFormsTests.Ctl(x, "cboReportType"), ComboBox).SelectedItem = "Duress Status"
                                  CType(ShellFormsTests.Ctl(x, "CmdGenerate"), Button).PerformClick()
                              End Sub
        steps("FrmDuressStatus") = onScreen
        Try
            Return MdiTests.RunMdi(Sub(m) m.BtnReports.PerformClick(), steps)
        Finally
            glob.GetField("g_IsBRARANIX").SetValue(Nothing, False)
            glob.GetField("gODBC").SetValue(Nothing, odbc)
        End Try
    End Function

    ' Reports > Duress Status: the accounts of the panels with UI feature 60030 (seeded: Panel Two-Rev 1) with their
    ' duress state, off where the panel holds no programming.
    <Fact> Public Sub DuressStatus_ListsTheFocusPanelsAccounts()
        Dim rows As New List(Of String)
        RunDuressStatus(Sub(d)
                            For Each r As DataGridViewRow In CType(ShellFormsTests.Ctl(d, "DgDuressRpt"), DataGridView).Rows
                                rows.Add(r.Cells(0).Value & "|" & r.Cells(1).Value & "|" & r.Cells(2).Value)
                            Next
                        End Sub)
        Assert.Contains("A01001-5678|Panel Two-Rev 1|False", rows)
    End Sub

    ' A panel whose duress feature does not decode (seeded here as one character, where the screen reads the second
    ' byte) is followed by a panel with no programming row: that one is off, and not decoded from the first one's image.
    <Fact> Public Sub DuressStatus_APanelWithNoProgrammingIsNotDecodedFromThePanelBefore()
        Sql("INSERT INTO fixed2k.[Global] (Global_Feature_ID, Description, English, Global_group_ID, hide_history) VALUES (1892, 'Duress', 'Duress', 3, 0)")
        Sql("INSERT INTO fixed2k.Panel_Features (panel_type_rev_id, global_feature_id, Field_Number, Display_index, Global_group_ID, vb_start, vb_type_length, vb_structure, e2_byte_start, e2_nibble_length, e2_nibble_mask, e2_nibble_reverse, e2_nibble_binary, e2_nibble_upper, e2_bit_start, e2_bit_length, value_min, value_max, value_invalid, conversion_space, repeat_count, nibble_offset, bit_offset, default_value, decode_routine_id) VALUES (20, 1892, 9, 9, 3, 0, 1, 0, 1, 2, 15, 0, 1, 1, 0, 0, 0, 255, 256, 0, 1, 0, 0, '0', 1)")
        Sql("INSERT INTO panel (panel_id, panel_type_rev_id) VALUES (9701, 20), (9702, 20)")
        Sql("INSERT INTO panel_e2 (panel_id, E2_New_LongBinary) VALUES (9701, REPEAT(X'00', 1024))")
        Sql("INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status) VALUES (9701, 9701, 'D97000', '1', 1), (9702, 9702, 'D97000', '2', 1)")
        Try
            ' the first panel's decode error, and none for the second
            Assert.Single(RunDuressStatus(Sub(d) Exit Sub))
        Finally
            Sql("DELETE FROM subscriber WHERE receiver_group = 'D97000'")
            Sql("DELETE FROM panel_e2 WHERE panel_id = 9701")
            Sql("DELETE FROM panel WHERE panel_id IN (9701, 9702)")
            Sql("DELETE FROM fixed2k.Panel_Features WHERE panel_type_rev_id = 20 AND global_feature_id = 1892")
            Sql("DELETE FROM fixed2k.[Global] WHERE Global_Feature_ID = 1892")
        End Try
    End Sub

    ' Duress Status > Go with a page number past the last page: the last page is fetched and shown as the current one.
    <Fact> Public Sub DuressStatus_GoPastTheLastPageShowsTheLastPage()
        Dim page As String = "", rows As Integer
        Sql("INSERT INTO subscriber (account_id, panel_id, receiver_group, account_number, subscriber_status) SELECT 900000 + seq, 2, 'D05000', seq, 1 FROM seq_1_to_1100")
        Try
            RunDuressStatus(Sub(d)
                                ShellFormsTests.Ctl(d, "txtPageNumber").Text = "9"
                                CType(ShellFormsTests.Ctl(d, "_cmdPrevPage_4"), Button).PerformClick()
                                page = ShellFormsTests.Ctl(d, "lblRecords").Text
                                rows = CType(ShellFormsTests.Ctl(d, "DgDuressRpt"), DataGridView).Rows.Count
                            End Sub)
        Finally
            Sql("DELETE FROM subscriber WHERE receiver_group = 'D05000'")
        End Try
        Assert.Equal("Page 2 Of 2", page)
        Assert.True(rows > 0)
    End Sub
End Class
