
' File > Operators: clsGUIStation.ShowOperatorsForm opens frmOperators on the seeded operators (Users), signed on as ADMIN.
Public Class OperatorsFormTests

    ''' <summary>
    ''' Logs ADMIN on before the form opens, so the lambda only captures the session. ModalForm.Run
    ''' then shows frmOperators through ShowOperatorsForm and runs the step on the UI thread once
    ''' the form is visible. It returns the texts of the message boxes it answered Yes/OK along the
    ''' way. filePath is what a file dialog opened by the step is given, for the Export and Import
    ''' buttons.
    ''' </summary>
    Private Shared Function WithOperatorsForm(ByVal stepAction As Action(Of Object), Optional ByVal filePath As String = Nothing) As List(Of String)
        Dim sess = AdminSession()
        Return ModalForm.Run("frmOperators", Sub() Call New GUIStation.clsGUIStation().ShowOperatorsForm(sess), stepAction, filePath:=filePath)
    End Function

    ' Selects the operator and lets the form's own timer show it.
    Private Shared Sub SelectOperator(ByVal f As Object, ByVal name As String)
        ' f is a late-bound Object, so the control is looked up by name at run time.
        ' FindStringExact gives -1 for a name that is not listed, and SelectedIndex -1 clears the
        ' selection instead of failing.
        Dim l As ListBox = f.lstOperators
        l.SelectedIndex = l.FindStringExact(name)
        Settle()
    End Sub

    ' Lets the form's own timer show the selected operator.
    Private Shared Sub Settle()
        ' Pumps messages with DoEvents for 700 ms rather than sleeping. The step runs on the UI
        ' thread, so a Sleep would stop the form's timer from ticking at all.
        Dim until = Date.Now.AddMilliseconds(700)
        Do While Date.Now < until : Application.DoEvents() : Loop
    End Sub

    Private Shared Sub DropOperator(ByVal name As String)
        ' The option rows go first, because their subquery finds the user_id through users. Once
        ' the users row is deleted they could no longer be matched. An absent name deletes
        ' nothing, so tests call this beforehand to clear leftovers of an earlier run.
        Sql("DELETE FROM user_security_options WHERE user_id IN (SELECT user_id FROM users WHERE name = '" & name & "')")
        Sql("DELETE FROM users WHERE name = '" & name & "'")
    End Sub

    ' An operator with every privilege off.
    Private Shared Sub SeedOperator(ByVal name As String)
        DropOperator(name)
        ' The insert leaves user_id to the database, and the next statement finds it again by
        ' name. User type 1 is used for every seeded operator.
        Sql("INSERT INTO users (name, password, User_type_id) VALUES ('" & name & "', 'PW', 1)")
        ' Copies the Global_Option_Id set of user_id 1 with Value 0. The new operator then has one
        ' row per option that user has, all off.
        Sql("INSERT INTO user_security_options (user_id, Global_Option_Id, Value) SELECT (SELECT user_id FROM users WHERE name = '" & name & "'), Global_Option_Id, 0 FROM user_security_options WHERE user_id = 1")
    End Sub

    Private Shared Function Users(ByVal name As String) As Integer
        ' The count is 0 after a delete or a refused add, and 1 when exactly one row carries the
        ' name.
        Return CInt(Sql("SELECT COUNT(*) FROM users WHERE name = '" & name & "'"))
    End Function

    Private Shared Function OptionValue(ByVal name As String, ByVal optionId As Integer) As Integer
        ' ExecuteScalar returns Nothing when no row matches, and CInt(Nothing) is 0. So a missing
        ' option reads the same as an option that is off.
        Return CInt(Sql("SELECT Value FROM user_security_options o JOIN users u ON u.user_id = o.user_id WHERE u.name = '" & name & "' AND o.Global_Option_Id = " & optionId))
    End Function

    ' Without the help file the form still lists the operators.
    <Fact> Public Sub Open_ListsTheOperatorsWithoutTheHelpFile()
        Dim ini As New SystemUtilityDNET.clsIniFile
        Dim help = ini.ini_get("helpfileinfo", "helpfilepath", "")
        ' The real path is saved first and written back in Finally, so a failing assertion still
        ' leaves the ini as the other tests expect.
        ini.ini_write("helpfileinfo", "helpfilepath", "/nonexistent")
        Try
            WithOperatorsForm(Sub(f) Assert.NotEqual(-1, CType(f.lstOperators, ListBox).FindStringExact("ADMIN")))
        Finally
            ini.ini_write("helpfileinfo", "helpfilepath", help)
        End Try
    End Sub

    <Fact> Public Sub Add_WritesTheNewOperator()
        DropOperator("OPNEW")
        ' While the add screen is up, btndelete is the button that saves the new operator; btnAdd
        ' only opens that screen.
        WithOperatorsForm(Sub(f)
                              f.btnAdd.PerformClick()
                              f.txtnewuser.Text = "OPNEW"
                              f.txtnewuserpassword.Text = "PW1"
                              f.txtnewuserpassword2.Text = "PW1"
                              f.btndelete.PerformClick()
                              Assert.NotEqual(-1, CType(f.lstOperators, ListBox).FindStringExact("OPNEW"))
                          End Sub)
        ' The password is read back from users exactly as typed.
        Assert.Equal("PW1", CStr(Sql("SELECT password FROM users WHERE name = 'OPNEW'")))
        DropOperator("OPNEW")
    End Sub

    ' A new name sorted before the selected one: the new entry is the one shown, and Update acts on it.
    <Fact> Public Sub Add_ShowsTheNewOperatorSortedBeforeTheSelected()
        DropOperator("AANEW")
        WithOperatorsForm(Sub(f)
                              ' ADMIN is selected first, so the new name AANEW sorts in ahead of
                              ' the selected entry. Settle then lets the timer move the display to
                              ' the new entry, and the Update that follows must act on AANEW, not
                              ' ADMIN.
                              SelectOperator(f, "ADMIN")
                              f.btnAdd.PerformClick()
                              f.txtnewuser.Text = "AANEW"
                              f.txtnewuserpassword.Text = "PW1"
                              f.txtnewuserpassword2.Text = "PW1"
                              f.btndelete.PerformClick()
                              Settle()
                              Assert.Equal("AANEW", f.TxtName.Text)
                              f._chkOtherAccess_3.Checked = True
                              f.btnupdate.PerformClick()
                          End Sub)
        ' The test treats option 17 as the one behind _chkOtherAccess_3. Any nonzero stored value
        ' passes.
        Assert.NotEqual(0, OptionValue("AANEW", 17))
        DropOperator("AANEW")
    End Sub

    <Fact> Public Sub Add_RefusesPasswordsThatDiffer()
        DropOperator("OPNEW")
        ' Mismatched passwords must clear the first password box and show exactly one box. No
        ' users row may be written.
        Dim messages = WithOperatorsForm(Sub(f)
                                             f.btnAdd.PerformClick()
                                             f.txtnewuser.Text = "OPNEW"
                                             f.txtnewuserpassword.Text = "PW1"
                                             f.txtnewuserpassword2.Text = "PW2"
                                             f.btndelete.PerformClick()
                                             Assert.Equal("", f.txtnewuserpassword.Text)
                                         End Sub)
        Assert.Equal(1, messages.Count)
        Assert.Equal(0, Users("OPNEW"))
    End Sub

    ' Escape (the form's cancel button) leaves the add screen and keeps the form open.
    <Fact> Public Sub Add_EscapeCancelsTheAdd()
        WithOperatorsForm(Sub(f)
                              f.btnAdd.PerformClick()
                              ' CancelButton is the button Escape presses. Checking that
                              ' DialogResult is still None shows the click did not close the modal
                              ' form, and that vseAdd is hidden shows the add screen was left.
                              CType(f, Form).CancelButton.PerformClick()
                              Settle()
                              Assert.False(f.vseAdd.Visible)
                              Assert.Equal(DialogResult.None, CType(f, Form).DialogResult)
                          End Sub)
    End Sub

    ' Renaming to a name in use is refused with a message and saves nothing.
    <Fact> Public Sub Update_RefusesANameInUse()
        ' Both names exist before the form opens, so renaming OPONE to OPTWO collides. OPONE still
        ' counting 1 afterwards shows nothing was saved.
        SeedOperator("OPONE")
        SeedOperator("OPTWO")
        Dim messages = WithOperatorsForm(Sub(f)
                                             SelectOperator(f, "OPONE")
                                             f.TxtName.Text = "OPTWO"
                                             f.btnupdate.PerformClick()
                                         End Sub)
        Assert.Contains("already in use", messages(0))
        Assert.Equal(1, Users("OPONE"))
        DropOperator("OPONE")
        DropOperator("OPTWO")
    End Sub

    ''' <summary>
    ''' The seeded operator has every option at 0, so the checkbox must start unchecked. A count of
    ''' 0 for OPEDIT afterwards shows the update renamed the row instead of adding a second one.
    ''' </summary>
    <Fact> Public Sub Update_SavesTheNameAndPrivileges()
        SeedOperator("OPEDIT")
        DropOperator("OPEDITED")
        WithOperatorsForm(Sub(f)
                              SelectOperator(f, "OPEDIT")
                              Assert.False(f._chkOtherAccess_3.Checked)
                              f.TxtName.Text = "OPEDITED"
                              f._chkOtherAccess_3.Checked = True
                              f.btnupdate.PerformClick()
                          End Sub)
        Assert.Equal(0, Users("OPEDIT"))
        Assert.NotEqual(0, OptionValue("OPEDITED", 17))
        DropOperator("OPEDITED")
    End Sub

    <Fact> Public Sub Password_ChangesThePasswordAndUserType()
        SeedOperator("OPPW")
        WithOperatorsForm(Sub(f)
                              SelectOperator(f, "OPPW")
                              f.btnpassword.PerformClick()
                              f.txtnewuserpassword.Text = "NEWPW"
                              f.txtnewuserpassword2.Text = "NEWPW"
                              ' In the password screen btndelete again confirms. User type index 0
                              ' is expected to leave option 28 at 0.
                              f.CmbBxUserType.SelectedIndex = 0
                              f.btndelete.PerformClick()
                          End Sub)
        Assert.Equal("NEWPW", CStr(Sql("SELECT password FROM users WHERE name = 'OPPW'")))
        Assert.Equal(0, OptionValue("OPPW", 28))
        DropOperator("OPPW")
    End Sub

    <Fact> Public Sub Delete_RemovesTheSelectedOperatorAfterConfirming()
        SeedOperator("OPDEL")
        ' ModalForm answers Yes to the confirmation box, and that box's text must name the
        ' operator.
        Dim messages = WithOperatorsForm(Sub(f)
                                             SelectOperator(f, "OPDEL")
                                             f.btndelete.PerformClick()
                                             Assert.Equal(-1, CType(f.lstOperators, ListBox).FindStringExact("OPDEL"))
                                         End Sub)
        Assert.Contains("OPDEL", messages(0))
        Assert.Equal(0, Users("OPDEL"))
    End Sub

    ' The first entry (sorted before ADMIN) leaves the list too: Mono raises the selection change inside RemoveAt.
    <Fact> Public Sub Delete_RemovesTheFirstEntry()
        ' AAADEL sorts ahead of every seeded name, so it sits at index 0. A single message shows
        ' only the confirmation appeared.
        SeedOperator("AAADEL")
        Dim messages = WithOperatorsForm(Sub(f)
                                             SelectOperator(f, "AAADEL")
                                             Assert.Equal(0, CType(f.lstOperators, ListBox).SelectedIndex)
                                             f.btndelete.PerformClick()
                                             Assert.Equal(-1, CType(f.lstOperators, ListBox).FindStringExact("AAADEL"))
                                         End Sub)
        Assert.Equal(1, messages.Count)
        Assert.Equal(0, Users("AAADEL"))
    End Sub

    <Fact> Public Sub Delete_RefusesTheSignedOnOperator()
        ' ADMIN is the operator the session signed on as. Even with the box answered Yes, one
        ' message and the row still present show the delete stopped at a refusal.
        Dim messages = WithOperatorsForm(Sub(f)
                                             SelectOperator(f, "ADMIN")
                                             f.btndelete.PerformClick()
                                         End Sub)
        Assert.Equal(1, messages.Count)
        Assert.Equal(1, Users("ADMIN"))
    End Sub

    ' Exporting over a longer file leaves only the export in it.
    <Fact> Public Sub Export_ReplacesALongerFile()
        SeedOperator("OPEXP")
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "OPEXP.WDL")
        ' New Byte(99999) holds 100000 zero bytes. The export must leave a file between 1 and
        ' 99999 bytes, shorter than this one, so it truncated rather than wrote over the start.
        IO.File.WriteAllBytes(file, New Byte(99999) {})
        WithOperatorsForm(Sub(f)
                              SelectOperator(f, "OPEXP")
                              f.CmdExport.PerformClick()
                          End Sub, file)
        Assert.InRange(New IO.FileInfo(file).Length, 1, 99999)
        DropOperator("OPEXP")
    End Sub

    <Fact> Public Sub ExportThenImport_BringsTheOperatorBack()
        SeedOperator("OPEXP")
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "OPEXP.WDL")
        ' Deleting first makes Exists prove the export wrote the file. The operator is then
        ' dropped, and the second form's Import is handed the same path through its file dialog.
        IO.File.Delete(file)
        WithOperatorsForm(Sub(f)
                              SelectOperator(f, "OPEXP")
                              f.CmdExport.PerformClick()
                          End Sub, file)
        Assert.True(IO.File.Exists(file))
        DropOperator("OPEXP")
        WithOperatorsForm(Sub(f)
                              f.CmdImport.PerformClick()
                              Assert.NotEqual(-1, CType(f.lstOperators, ListBox).FindStringExact("OPEXP"))
                          End Sub, file)
        Assert.Equal(1, Users("OPEXP"))
        DropOperator("OPEXP")
    End Sub
End Class
