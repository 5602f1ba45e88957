
' File > Station Data: clsGUIStation.ShowDetailForm opens frmStation on the seeded station rows and classes.
Public Class StationFormTests

    ''' <summary>
    ''' The messages ModalForm collected are appended to the caller's list, so the test can check
    ''' them after the form has closed.
    ''' </summary>
    Private Shared Sub WithStationForm(ByVal stepAction As Action(Of Object), Optional ByVal messages As List(Of String) = Nothing)
        Dim sess = AdminSession()
        Dim shown = ModalForm.Run("frmStation", Sub() Call New GUIStation.clsGUIStation().ShowDetailForm(sess), stepAction)
        If messages IsNot Nothing Then messages.AddRange(shown)
    End Sub

    Private Shared Function ClassCount(ByVal name As String) As Integer
        ' Counts Class rows whose text matches exactly.
        Return CInt(Sql("SELECT COUNT(*) FROM Class WHERE Class_text = '" & name & "'"))
    End Function

    <Fact> Public Sub Ok_SavesTheStationDetail()
        ' The captions of rows 1 and 2 and the CSID of row 2 are kept for the Finally. Station 1's
        ' CSID is put back to '00000000', which other tests in this class expect.
        Dim old1 = CStr(Sql("SELECT User_field1_caption FROM station WHERE Station_ID = 1"))
        Dim old2 = CStr(Sql("SELECT User_field1_caption FROM station WHERE Station_ID = 2"))
        Dim oldCsid2 = CStr(Sql("SELECT CSID FROM station WHERE Station_ID = 2"))
        Try
            WithStationForm(Sub(f)
                                ' On open the form shows station 1's CSID.
                                Assert.Equal(CStr(Sql("SELECT CSID FROM station WHERE Station_ID = 1")), f.txtcsid.Text)
                                f.txtcsid.Text = "1234ABCD"
                                f.txtfield1.Text = "Building"
                                f.cmdok.PerformClick()
                            End Sub)
            Assert.Equal("1234ABCD", CStr(Sql("SELECT CSID FROM station WHERE Station_ID = 1")))
            Assert.Equal("Building", CStr(Sql("SELECT User_field1_caption FROM station WHERE Station_ID = 1")))
            ' The corporate row 2 gets the captions too.
            Assert.Equal("Building", CStr(Sql("SELECT User_field1_caption FROM station WHERE Station_ID = 2")))
            ' The CSID of station 1 is copied to every station row.
            Assert.Equal("1234ABCD", CStr(Sql("SELECT CSID FROM station WHERE Station_ID = 2")))
        Finally
            Sql("UPDATE station SET CSID = '00000000', User_field1_caption = '" & old1 & "' WHERE Station_ID = 1")
            Sql("UPDATE station SET CSID = '" & oldCsid2 & "', User_field1_caption = '" & old2 & "' WHERE Station_ID = 2")
        End Try
    End Sub

    ' F1 on the station window goes to the help file of [helpfileinfo] helpfilepath, for the keywords that
    ' GenerateHelpIds gave its panel as well (the providers answering F1 are those that hook HelpRequested).
    <Fact> Public Sub Open_PointsTheHelpKeywordsAtTheHelpFile()
        Dim found As List(Of String) = Nothing
        WithStationForm(Sub(f)
                            ' HelpRequestedEvent is the private static key of that event, and
                            ' Component's non-public Events list holds the handlers of vseForm
                            ' under it. Every handler whose target is a HelpProvider gives its
                            ' HelpNamespace.
                            Dim key = GetType(Control).GetField("HelpRequestedEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                            Dim events = CType(GetType(System.ComponentModel.Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f.vseForm), System.ComponentModel.EventHandlerList)
                            found = events(key).GetInvocationList().Select(Function(d) d.Target).OfType(Of HelpProvider).Select(Function(p) p.HelpNamespace).ToList()
                        End Sub)
        ' The expected path joins the ini value and the file name with a backslash, and is
        ' compared as an exact string. NotEmpty is needed because Assert.All passes on an empty
        ' list.
        Dim chm = New SystemUtilityDNET.clsIniFile().ini_get("helpfileinfo", "helpfilepath", "") & "\Compass20Help.chm"
        Assert.NotEmpty(found)
        Assert.All(found, Sub(n) Assert.Equal(chm, n))
    End Sub

    ' Without the help file only the help setup is skipped: the station data is still shown.
    <Fact> Public Sub Open_ShowsTheStationWithoutTheHelpFile()
        Dim ini As New SystemUtilityDNET.clsIniFile
        Dim help = ini.ini_get("helpfileinfo", "helpfilepath", "")
        ' As in the operators tests, the real path is restored in Finally.
        ini.ini_write("helpfileinfo", "helpfilepath", "/nonexistent")
        Try
            WithStationForm(Sub(f) Assert.Equal("00000000", f.txtcsid.Text))
        Finally
            ini.ini_write("helpfileinfo", "helpfilepath", help)
        End Try
    End Sub

    <Fact> Public Sub Ok_RefusesACsidThatIsNotEightCharacters()
        Dim messages As New List(Of String)
        WithStationForm(Sub(f)
                            ' "123" has three characters. One box must appear, the form must stay
                            ' open, and station 1's CSID in the table stays '00000000'.
                            f.txtcsid.Text = "123"
                            f.cmdok.PerformClick()
                            Assert.True(f.Visible)
                        End Sub, messages)
        Assert.Equal(1, messages.Count)
        Assert.Equal("00000000", CStr(Sql("SELECT CSID FROM station WHERE Station_ID = 1")))
    End Sub

    ' Edit with no corporate CSID chosen (the panel that company 95 shows) leaves the form usable.
    <Fact> Public Sub EditCsid_WithNoneChosenLeavesTheFormUsable()
        WithStationForm(Sub(f)
                            ' PerformClick raises Click only on a control that can be selected, so
                            ' the hidden panel holding the button is made visible first.
                            f._cmdAddCSID_4.Parent.Visible = True
                            f._cmdAddCSID_4.PerformClick()
                            Assert.True(f.VSEclass.Enabled)
                        End Sub)
    End Sub

    <Fact> Public Sub AddClass_WritesTheClass()
        Dim name = "GOLD"
        Sql("DELETE FROM Class WHERE Class_text = 'GOLD'")
        WithStationForm(Sub(f)
                            ' In add mode cmdAddClass hides itself and cmdEditClass saves the
                            ' typed name.
                            f.cmdAddClass.PerformClick()
                            Assert.False(f.cmdAddClass.Visible)
                            f.txtclass.Text = name
                            f.cmdEditClass.PerformClick()
                            Assert.NotEqual(-1, CType(f.lstclass, ListBox).FindStringExact(name))
                        End Sub)
        Assert.Equal(1, ClassCount(name))
        Sql("DELETE FROM Class WHERE Class_text = '" & name & "'")
    End Sub

    <Fact> Public Sub AddClass_RefusesADuplicateAndNone()
        Sql("DELETE FROM Class WHERE Class_text = 'SILVER'")
        Sql("INSERT INTO Class (Class_text) VALUES ('SILVER')")
        Dim messages As New List(Of String)
        WithStationForm(Sub(f)
                            ' "silver" differs from the seeded SILVER only in case and must still
                            ' be refused as in use. cmdDeleteClass is clicked between attempts,
                            ' and the total of two boxes shows those clicks raise none.
                            For Each name In {"silver", "None"}
                                f.cmdAddClass.PerformClick()
                                f.txtclass.Text = name
                                f.cmdEditClass.PerformClick()
                                f.cmdDeleteClass.PerformClick()
                            Next
                        End Sub, messages)
        Assert.Equal(2, messages.Count)
        Assert.Contains("already in use", messages(0))
        Assert.Contains("None", messages(1))
        Assert.Equal(1, ClassCount("SILVER"))
        Sql("DELETE FROM Class WHERE Class_text = 'SILVER'")
    End Sub

    <Fact> Public Sub EditClass_RenamesTheSelectedClass()
        Sql("DELETE FROM Class WHERE Class_text IN ('BRONZE', 'COPPER')")
        Sql("INSERT INTO Class (Class_text) VALUES ('BRONZE')")
        WithStationForm(Sub(f)
                            f.lstclass.SelectedIndex = f.lstclass.FindStringExact("BRONZE")
                            ' With a class selected, the first cmdEditClass click loads its name
                            ' into txtclass and the second saves the rename.
                            f.cmdEditClass.PerformClick()
                            Assert.Equal("BRONZE", f.txtclass.Text)
                            f.txtclass.Text = "COPPER"
                            f.cmdEditClass.PerformClick()
                        End Sub)
        Assert.Equal(0, ClassCount("BRONZE"))
        Assert.Equal(1, ClassCount("COPPER"))
        Sql("DELETE FROM Class WHERE Class_text = 'COPPER'")
    End Sub

    <Fact> Public Sub DeleteClass_RemovesTheSelectedClassAfterConfirming()
        Sql("DELETE FROM Class WHERE Class_text = 'TIN'")
        Sql("INSERT INTO Class (Class_text) VALUES ('TIN')")
        Dim messages As New List(Of String)
        WithStationForm(Sub(f)
                            f.lstclass.SelectedIndex = f.lstclass.FindStringExact("TIN")
                            ' The confirmation box is answered Yes, and its text must name the
                            ' class.
                            f.cmdDeleteClass.PerformClick()
                        End Sub, messages)
        Assert.Contains("TIN", messages(0))
        Assert.Equal(0, ClassCount("TIN"))
    End Sub
End Class
