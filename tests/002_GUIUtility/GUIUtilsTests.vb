
Public Class GUIUtilsTests
    ' A form centred from its Load handler, as the callers do, sits in the middle of the screen.
    <Fact> Public Sub Centerform_CentresTheForm()
        Dim utils As New GUIUtility.clsGUIUtils
        Using f As New Form With {.Size = New Size(300, 200)}
            AddHandler f.Load, Sub() utils.centerform(f)
            f.Show()
            Application.DoEvents()
            Dim area = Screen.PrimaryScreen.WorkingArea
            Assert.Equal(area.Left + (area.Width - 300) \ 2, f.Left)
            Assert.Equal(area.Top + (area.Height - 200) \ 2, f.Top)
        End Using
    End Sub

    ' find_itemdata gives the index of the item carrying the data, -1 when none does.
    <Fact> Public Sub FindItemdata_FindsTheItemWithTheData()
        Dim combo As New ComboBox
        combo.Items.Add(New VB6.ListBoxItem("A", 7))
        combo.Items.Add(New VB6.ListBoxItem("B", 9))
        Dim utils As New GUIUtility.clsGUIUtils
        Assert.Equal(1S, utils.find_itemdata(combo, 9))
        Assert.Equal(-1S, utils.find_itemdata(combo, 5))
    End Sub

    ' LB_FINDSTRINGEXACT through the list's window handle finds the whole item, ignoring case (019's class list).
    <Fact> Public Sub SendMessage_FindsListItem()
        Using f As New Form, list As New ListBox
            list.Items.AddRange({"Burglary", "Fire", "Fire Alarm"})
            f.Controls.Add(list)
            f.Show()
            Dim utils As New GUIUtility.clsGUIUtils
            Assert.Equal(2, utils.GUISendMessagebyString(list.Handle.ToInt32, 418, -1, "fire alarm"))
            Assert.Equal(1, utils.GUISendMessagebyString(list.Handle.ToInt32, 399, -1, "Fi"))
            Assert.Equal(-1, utils.GUISendMessagebyString(list.Handle.ToInt32, 418, -1, "Flood"))
            Assert.Equal(3, utils.GUISendMessagebyNum(list.Handle.ToInt32, 395, 0, 0))
        End Using
    End Sub
End Class
