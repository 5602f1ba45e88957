''' <summary>
''' The window-message and window-size calls that clsGUIUtils makes, done on the .NET control that owns
''' the handle: list and combo box searches and counts, the list's item height and horizontal extent,
''' an edit box's read-only flag. A message the control does not take returns 0, as Windows does.
''' </summary>
Module GUIGlobals
    Private Const EM_SETREADONLY As Integer = &HCF
    Private Const LB_SETHORIZONTALEXTENT As Integer = &H194
    Private Const LB_GETCOUNT As Integer = &H18B
    Private Const LB_GETITEMHEIGHT As Integer = &H1A1
    Private Const LB_FINDSTRING As Integer = &H18F
    Private Const LB_FINDSTRINGEXACT As Integer = &H1A2
    Private Const CB_FINDSTRING As Integer = &H14C
    Private Const CB_FINDSTRINGEXACT As Integer = &H158
    Private Const SM_CYBORDER As Integer = 6

    Function SendMessagebyNum(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Dim ctl As Control = Control.FromHandle(New IntPtr(hWnd))
        If TypeOf ctl Is ListBox Then
            Dim list As ListBox = ctl
            Select Case wMsg
                Case LB_GETCOUNT : Return list.Items.Count
                Case LB_GETITEMHEIGHT : Return list.ItemHeight
                Case LB_SETHORIZONTALEXTENT : list.HorizontalExtent = wParam
            End Select
        ElseIf TypeOf ctl Is TextBoxBase And wMsg = EM_SETREADONLY Then
            CType(ctl, TextBoxBase).ReadOnly = (wParam <> 0)
            Return 1
        End If
        Return 0
    End Function

    Function SendMessagebyString(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
        Dim ctl As Control = Control.FromHandle(New IntPtr(hWnd))
        ' wParam is the index before the first item searched (-1: from the top); the search wraps.
        If TypeOf ctl Is ListBox And wMsg = LB_FINDSTRING Then Return CType(ctl, ListBox).FindString(lParam, wParam)
        If TypeOf ctl Is ListBox And wMsg = LB_FINDSTRINGEXACT Then Return CType(ctl, ListBox).FindStringExact(lParam, wParam)
        If TypeOf ctl Is ComboBox And wMsg = CB_FINDSTRING Then Return CType(ctl, ComboBox).FindString(lParam, wParam)
        If TypeOf ctl Is ComboBox And wMsg = CB_FINDSTRINGEXACT Then Return CType(ctl, ComboBox).FindStringExact(lParam, wParam)
        Return 0
    End Function

    Function GetSystemMetrics(ByVal nIndex As Integer) As Integer
        If nIndex = SM_CYBORDER Then Return SystemInformation.BorderSize.Height
        Return 0
    End Function

    Function MoveWindow(ByVal hWnd As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer
        Control.FromHandle(New IntPtr(hWnd)).SetBounds(x, y, nWidth, nHeight)
        Return 1
    End Function
End Module
