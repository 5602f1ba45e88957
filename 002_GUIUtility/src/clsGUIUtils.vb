Option Strict Off
Option Explicit On

Imports System
Imports System.Windows
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
''' <summary>
''' Wraps list box sizing, combo box item lookup and window message sending for forms code.
''' </summary>
<System.Runtime.InteropServices.ProgIdAttribute("clsGUIUtils_NET.clsGUIUtils")> Public Class clsGUIUtils
    ''' <summary>
    ''' Message numbers passed as wMsg to GUISendMessagebyNum and GUISendMessagebyString.
    ''' </summary>
    Enum GUI_API_Const
        WM_USER = &H400 '  1024
        EM_SETREADONLY = &HCF '  207
        LB_FINDSTRING = 399
        LB_FINDSTRINGEXACT = 418
        CB_FINDSTRING = 332
        GFSR_SYSTEMRESOURCES = 0
        WF_ENHANCED = &H20 '  32
        CB_SETEXTENDEDUI = 341
        CB_FINDSTRINGEXACT = 344
        LB_GETCOUNT = 395
        LB_GETITEMHEIGHT = 417
        LB_ERR = -1
        DB_FORWARDONLY = &H100 '  256
        DB_READONLY = 4
    End Enum
    Enum GUI_Colors
        COLOR_BLUE = &H80000002
        COLOR_GREEN = &H80000001
        COLOR_WHITE = &H80000005
        COLOR_TEST = 8421376
    End Enum


    Const SM_CYBORDER As Short = 6

    ''' <summary>
    ''' Resizes the list box to fit every item. Example: 10 items of 16 pixels with a 1 pixel border
    ''' give 10*16 + 2*1 = 162 pixels.
    ''' </summary>
    Sub ListBoxExactSize(ByRef ListBoxControl As Object)
        Dim pixval_y As Integer
        Dim itemHeight As Short
        Dim itemCount As Short
        Dim return_value As Integer
        Dim listHandle As Integer

        'Determine the item height of the listbox
        itemHeight = GUISendMessagebyNum(ListBoxControl.hWnd, GUI_API_Const.LB_GETITEMHEIGHT, 0, 0)

        ' Convert itemHeight to a twips value
        pixval_y = itemHeight * VB6.TwipsPerPixelY()

        ' Set the listbox Height
        ListBoxControl.Height = ListBoxControl.ListCount * pixval_y

        ' The final height is set in pixels through the window handle, and it replaces the twips
        ' height set above.
        listHandle = ListBoxControl.hWnd
        'Determine the item height of the listbox
        return_value = GUISendMessagebyNum(listHandle, GUI_API_Const.LB_GETITEMHEIGHT, 0, 0)
        'Determine the number of visible items in the listbox
        itemCount = GUISendMessagebyNum(listHandle, GUI_API_Const.LB_GETCOUNT, 0, 0)

        ' Multiply itemHeight by the number of visible items
        ' This is the height that the listbox must be
        ' Then add space for the borders around the control
        return_value = (itemCount * return_value) + (GUIGlobals.GetSystemMetrics(SM_CYBORDER) * 2)

        ' Width stays the same, so only the height changes.
        Dim width As Integer = ListBoxControl.Right - ListBoxControl.Left

        ' Save the current width and position the listbox
        GUIGlobals.MoveWindow(listHandle, ListBoxControl.Left, ListBoxControl.Top, width, return_value, 1)

    End Sub

    ''' <summary>
    ''' Allows one extra item of height. Example: 5 items, 13 pixels and 15 twips per pixel give
    ''' 6*195 = 1170 twips.
    ''' </summary>
    Sub ListBoxExactSizePlus(ByRef ListBoxControl As Object)
        Dim pixval_y As Integer
        Dim itemHeight As Short
        itemHeight = GUISendMessagebyNum(ListBoxControl.hWnd, GUI_API_Const.LB_GETITEMHEIGHT, 0, 0)

        ' Convert itemHeight to a twips value
        pixval_y = itemHeight * VB6.TwipsPerPixelY()


        ' Set the Height to account for  ListCount property
        ' This prevents scroll bars from appearing in IDE
        ListBoxControl.Height = (ListBoxControl.ListCount + 1) * pixval_y

    End Sub


    ''' <summary>
    ''' Puts the form in the middle of the screen's working area.
    ''' </summary>
    Public Sub centerform(ByRef f As System.Windows.Forms.Form)
        Dim area As System.Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea
        f.Left = area.Left + (area.Width - f.Width) \ 2
        f.Top = area.Top + (area.Height - f.Height) \ 2
    End Sub

    ''' <summary>
    ''' Returns the index of the first item whose data equals find_data. Returns -1 when nothing
    ''' matches or when find_data is 0.
    ''' </summary>
    Public Function find_itemdata(ByRef list As ComboBox, ByVal find_data As Object) As Short
        On Error GoTo error_handler
        Dim i As Short

        If find_data <> 0 Then
            For i = 0 To list.Items.Count - 1
                If VB6.GetItemData(list, i) = find_data Then
                    find_itemdata = i
                    Exit Function
                End If
            Next i
        End If

        find_itemdata = -1
exit_function:
        Exit Function
' Passes errors to the caller with their original number, source and description.
error_handler:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume exit_function
    End Function

    Function GUISendMessagebyNum(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Return GUIGlobals.SendMessagebyNum(hWnd, wMsg, wParam, lParam)
    End Function

    Function GUISendMessagebyString(ByVal hWnd As Integer, ByVal wMsg As Short, ByVal wParam As Integer, ByVal lParam As String) As Integer
        Return GUIGlobals.SendMessagebyString(hWnd, wMsg, wParam, lParam)
    End Function
End Class
