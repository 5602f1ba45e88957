Imports ADODB

Partial Friend Class FrmImportDefinitions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the selected entry one place down by swapping it, text and ItemData together, with the
    ''' entry below. The last entry stays put and nothing is flagged.
    ''' </summary>
    Private Sub UpDown1_DownClick()
        On Error GoTo MyErrorHandler

        ' Indexes are held as Short, so a list with more than 32767 entries raises an overflow,
        ' which the handler below reports.
        Dim iCurrentListIndex As Short
        Dim iListcount As Short 'variable to find the number of items in the list
        Dim tmp_List1 As String 'Temp variable to store the string from pSelectedList
        Dim tmp_ItemData1 As Integer 'To store ItemData of pSelectedList
        Dim vbMsg As String
        Dim i As Integer


        Dim Temp_List As System.Windows.Forms.ListBox
        Temp_List = New System.Windows.Forms.ListBox

        'check for condition when not an item is selected in the list.
        If (LstSelectedFields.SelectedIndex < 0) Then
            Exit Sub
        End If

        iCurrentListIndex = LstSelectedFields.SelectedIndex 'store current selected index
        ' This holds the last valid index, not the count: with 5 items it is 4.
        iListcount = (LstSelectedFields.Items.Count - 1)

        Dim iToListIndex As Short
        iToListIndex = iCurrentListIndex + 1

        'checks for the condition when From_ListIndex is last item in the list
        If iToListIndex > iListcount Then
            ' Clamping to the last index makes the target equal the source, which the check below
            ' treats as no move.
            iToListIndex = iListcount
        End If

        If Not (iCurrentListIndex = iToListIndex) Then

            ' The target's text and ItemData are saved before they are overwritten, so the swap
            ' loses neither.
            tmp_List1 = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(LstSelectedFields, iToListIndex) 'store item at index iToListIndex
            tmp_ItemData1 = Microsoft.VisualBasic.Compatibility.VB6.GetItemData(LstSelectedFields, iToListIndex) 'store ItemData at index iToListIndex

            vbMsg = "Temp_List = " & tmp_List1.ToString & "Temp_ItemData = " & tmp_ItemData1.ToString & "To_ListIndex = " & iToListIndex.ToString & "From_ListIndex = " & iCurrentListIndex.ToString & System.Environment.NewLine

            'switch the data at ToListIndex with data at pFromListIndex
            Microsoft.VisualBasic.Compatibility.VB6.SetItemString(LstSelectedFields, iToListIndex, Microsoft.VisualBasic.Compatibility.VB6.GetItemString(LstSelectedFields, iCurrentListIndex))
            vbMsg = vbMsg & "String at ToListIndex is set to be as " & Microsoft.VisualBasic.Compatibility.VB6.GetItemString(LstSelectedFields, iCurrentListIndex) & System.Environment.NewLine

            Microsoft.VisualBasic.Compatibility.VB6.SetItemData(LstSelectedFields, iToListIndex, Microsoft.VisualBasic.Compatibility.VB6.GetItemData(LstSelectedFields, iCurrentListIndex))
            vbMsg = vbMsg & "SetItemData at ToListIndex is set to be as " & Microsoft.VisualBasic.Compatibility.VB6.GetItemData(LstSelectedFields, iCurrentListIndex).ToString & System.Environment.NewLine

            'switch the data at pFromListIndex with data at ToListIndex which is earlier stored in TempList
            Microsoft.VisualBasic.Compatibility.VB6.SetItemString(LstSelectedFields, iCurrentListIndex, tmp_List1)
            vbMsg = vbMsg & "String at From_ListIndex is set to be as " & tmp_List1 & System.Environment.NewLine

            Microsoft.VisualBasic.Compatibility.VB6.SetItemData(LstSelectedFields, iCurrentListIndex, tmp_ItemData1)
            vbMsg = vbMsg & "SetItemData at From_ListIndex is set to be as " & tmp_ItemData1.ToString & System.Environment.NewLine

            'Copy the Listbox items to dummy listbox
            For i = 0 To LstSelectedFields.Items.Count - 1
                Temp_List.Items.Add("") ' the entry that SetItemString fills
                Microsoft.VisualBasic.Compatibility.VB6.SetItemString(Temp_List, i, Microsoft.VisualBasic.Compatibility.VB6.GetItemString(LstSelectedFields, i))
                Microsoft.VisualBasic.Compatibility.VB6.SetItemData(Temp_List, i, Microsoft.VisualBasic.Compatibility.VB6.GetItemData(LstSelectedFields, i))
            Next i

            ' Clearing the list drops the selection, so the moved entry is reselected at its new
            ' index after the refill.
            LstSelectedFields.Items.Clear()
            LstSelectedFields.Update()

            'Copy the Dummy Listbox Items into Original Listbox
            For i = 0 To Temp_List.Items.Count - 1
                LstSelectedFields.Items.Add("") ' the entry that SetItemString fills
                Microsoft.VisualBasic.Compatibility.VB6.SetItemString(LstSelectedFields, i, Microsoft.VisualBasic.Compatibility.VB6.GetItemString(Temp_List, i))
                Microsoft.VisualBasic.Compatibility.VB6.SetItemData(LstSelectedFields, i, Microsoft.VisualBasic.Compatibility.VB6.GetItemData(Temp_List, i))
            Next i

            LstSelectedFields.Update()
            ' Keeping the moved entry selected lets repeated clicks keep moving it.
            LstSelectedFields.SelectedIndex = iToListIndex
            ' Only an actual move marks the many side as changed.
            Set_Dirty_flag_ManySide()
        End If


        'Needs to turn Dirty_Flag_Many_Side flag when changes are done in the values of Many Side listbox 
        '1. when user does a click on "Down" command button to shift the data in listbox one level down


        '***********End of code*********************************

MyExit:
        Exit Sub

MyErrorHandler:
        Select Case Err.Number
            Case Else
                ' Any error is shown with its number, text and routine name, then the routine
                ' exits without retrying.
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "UpDown1_DownClick")
                Resume MyExit
        End Select
        Resume

    End Sub

    ''' <summary>
    ''' Moves the selected entry one place up by swapping it, text and ItemData together, with the
    ''' entry above. The first entry stays put and nothing is flagged.
    ''' </summary>
    Private Sub UpDown1_UpClick()
        On Error GoTo MyErrorHandler

        Dim iCurrentListIndex As Short
        Dim iListcount As Short 'variable to find the number of items in the list
        Dim tmp_List1 As String 'Temp variable to store the string from pSelectedList
        Dim tmp_ItemData1 As Integer 'To store ItemData of pSelectedList

        Dim Temp_List As System.Windows.Forms.ListBox
        Temp_List = New System.Windows.Forms.ListBox

        'check for condition when not an item is selected in the list.
        If (LstSelectedFields.SelectedIndex < 0) Then
            Exit Sub
        End If

        iCurrentListIndex = LstSelectedFields.SelectedIndex 'store current selected index
        iListcount = LstSelectedFields.Items.Count

        Dim iToListIndex As Short
        iToListIndex = iCurrentListIndex - 1

        'checks for the condition when From_ListIndex is first item in the list
        If iToListIndex < 0 Then
            ' Clamping to 0 on the first entry makes the target equal the source, so nothing moves
            ' and the dirty flag stays unset.
            iToListIndex = 0
        End If

        If Not (iCurrentListIndex = iToListIndex) Then

            tmp_List1 = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(LstSelectedFields, iToListIndex) 'store item at index iToListIndex
            tmp_ItemData1 = Microsoft.VisualBasic.Compatibility.VB6.GetItemData(LstSelectedFields, iToListIndex) 'store ItemData at index iToListIndex

            'switch the data at ToListIndex with data at pFromListIndex
            Microsoft.VisualBasic.Compatibility.VB6.SetItemString(LstSelectedFields, iToListIndex, Microsoft.VisualBasic.Compatibility.VB6.GetItemString(LstSelectedFields, iCurrentListIndex))
            Microsoft.VisualBasic.Compatibility.VB6.SetItemData(LstSelectedFields, iToListIndex, Microsoft.VisualBasic.Compatibility.VB6.GetItemData(LstSelectedFields, iCurrentListIndex))

            'switch the data at pFromListIndex with data at ToListIndex which is earlier stored in TempList
            Microsoft.VisualBasic.Compatibility.VB6.SetItemString(LstSelectedFields, iCurrentListIndex, tmp_List1)
            Microsoft.VisualBasic.Compatibility.VB6.SetItemData(LstSelectedFields, iCurrentListIndex, tmp_ItemData1)

            'Copy the Listbox items to dummy listbox
            For i As Integer = 0 To LstSelectedFields.Items.Count - 1
                Temp_List.Items.Add("") ' the entry that SetItemString fills
                Microsoft.VisualBasic.Compatibility.VB6.SetItemString(Temp_List, i, Microsoft.VisualBasic.Compatibility.VB6.GetItemString(LstSelectedFields, i))
                Microsoft.VisualBasic.Compatibility.VB6.SetItemData(Temp_List, i, Microsoft.VisualBasic.Compatibility.VB6.GetItemData(LstSelectedFields, i))
            Next i

            LstSelectedFields.Items.Clear()
            LstSelectedFields.Update()

            'Copy the Dummy Listbox Items into Original Listbox
            For i As Integer = 0 To Temp_List.Items.Count - 1
                LstSelectedFields.Items.Add("") ' the entry that SetItemString fills
                Microsoft.VisualBasic.Compatibility.VB6.SetItemString(LstSelectedFields, i, Microsoft.VisualBasic.Compatibility.VB6.GetItemString(Temp_List, i))
                Microsoft.VisualBasic.Compatibility.VB6.SetItemData(LstSelectedFields, i, Microsoft.VisualBasic.Compatibility.VB6.GetItemData(Temp_List, i))
            Next i

            LstSelectedFields.Update()
            LstSelectedFields.SelectedIndex = iToListIndex
            Set_Dirty_flag_ManySide()
        End If

        'Needs to turn Dirty_Flag_Many_Side flag when changes are done in the values of Many Side listbox 
        '1. when user does a click on "Up" command button to shift the data in listbox one level up

        '***********End of code*********************************

MyExit:
        Exit Sub

MyErrorHandler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "UpDown1_UpClick")
                Resume MyExit
        End Select
        Resume

    End Sub


    ''' <summary>
    ''' Sizes the horizontal scroll range to the widest entry so that long entries can be scrolled
    ''' into view.
    ''' </summary>
    Private Sub SetListboxScrollbar(ByRef objList As System.Windows.Forms.ListBox)
        On Error GoTo ErrHandler

        'The ListBox does NOT automatically get a horizontal scroll bar when the
        'contents exceed the visible area.

        'Create a Scrollbar whose maximum width is equal to the widest entry
        'in the listbox.
        Dim intWidest As Integer, intWidth As Integer
        Dim intX As Short ' variables for widest item & X-offset
        For intX = 0 To objList.Items.Count - 1
            ' Each entry is measured in the list's own font, plus 10 pixels of margin; an entry
            ' measuring 180 gives 190. Only the widest result is kept.
            intWidth = 10 + TextRenderer.MeasureText(Microsoft.VisualBasic.Compatibility.VB6.GetItemString(objList, intX), objList.Font).Width
            If intWidest < intWidth Then intWidest = intWidth
        Next intX
        ' On an empty list intWidest stays 0.
        SendMessage(objList.Handle.ToInt32, 404, intWidest, 0)


' Any error jumps here and ends the routine with no message.
ErrHandler:

    End Sub

    Private Function FormExportRecordset(ByRef rsOut As Recordset) As Short
        Dim iRetValue As Short
        iRetValue = -1

        ' Always returns -1; rsOut is neither read nor changed.
        FormExportRecordset = iRetValue
    End Function
End Class
