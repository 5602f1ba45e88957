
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
End Class
