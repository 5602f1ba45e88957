' Turns raw panel point rows into the zone and partition numbers shown on screen, and turns packed
' time bytes into readable text. It also holds shared module state and declares the user32 and
' helper DLL entry points the program calls. Each routine with an error handler reports any
' runtime error through pseudoMsgBox under its own name, then leaves with the return type's
' default value. The mapping routines depend only on their arguments and need no call order.
Imports Microsoft.VisualBasic.Compatibility

Module Module2
    ''' <summary>
    ''' Point rows are grouped into fixed ranges: normal 1-128, relay 129-160, ECP 161-192, fire
    ''' 193-200, burglary 201-206, poll loop 207 and panic 209-211.
    ''' </summary>
    Private Const FirstNormPoint As Short = 1
    Private Const FirstRelayPoint As Short = 129
    Private Const FirstEcpPoint As Short = 161
    Private Const FirstFirePoint As Short = 193
    Private Const FirstBurgPoint As Short = 201
    Public Const FirstPanicPoint As Short = 209
    Private Const LastPanicPoint As Short = 211
    ''' <summary>
    ''' DuressPoint (206) falls inside the burglary range, so get_zone_to_display maps it as a
    ''' burglary row.
    ''' </summary>
    Private Const DuressPoint As Short = 206
    Private Const PollLoopPoint As Short = 207

    ''' <summary>
    ''' Always holds exactly two characters: longer values are cut and shorter ones are padded.
    ''' </summary>
    Public nl As New VB6.FixedLengthString(2)


    Public Sub adjustScreenVars(ByRef e2_new As Short)
        ' The handler shows the error number and text, then resumes at the exit label, so a
        ' failure returns to the caller instead of raising an exception.
        On Error GoTo RefreshScreen_Error

RefreshScreen_Exit:
        Exit Sub

RefreshScreen_Error:
        Select Case Err.Number
            Case Else
                pseudoMsgBox(CStr(Err.Number) & vbCr & ErrorToString(), vbCritical, "adjustScreenVars", 0)
                Resume RefreshScreen_Exit
        End Select
        Resume
    End Sub

    Public Sub decode_e2_panel(ByRef panel_type_rev_id As Integer, ByRef e2_segment() As e2_segment_structure, ByRef e2_new As Short, ByRef panel_features_array() As panel_features_array_structure)
        On Error GoTo decode_e2_panel_Error

decode_e2_panel_Exit:
        Exit Sub

decode_e2_panel_Error:
        Select Case Err.Number
            Case Else
                pseudoMsgBox(CStr(Err.Number) & vbCr & ErrorToString(), vbCritical, "Decode_e2_panel", 0)
                Resume decode_e2_panel_Exit
        End Select
    End Sub

    ''' <summary>
    ''' The result is gfd with XtraDescript appended, for example "Zone" and " 5" give "Zone 5"; the
    ''' other arguments do not change it.
    ''' </summary>
    Public Function final_descript(ByRef global_feature_id As Integer, ByRef repeat As Short, ByRef gfd As String, ByRef XtraDescript As String, ByRef Field_number As Short) As String

        On Error GoTo final_descript_Error

        final_descript = gfd & XtraDescript
final_descript_Exit:
        Exit Function

final_descript_Error:
        Select Case Err.Number
            Case Else
                pseudoMsgBox(CStr(Err.Number) & vbCr & ErrorToString(), vbCritical, "final_descript", 0)
                Resume final_descript_Exit
        End Select
        Resume

    End Function

    ''' <summary>
    ''' Returns row as given, so both row 5 and row 206 come back unchanged.
    ''' </summary>
    Public Function get_display_zone(ByRef row As Short, ByRef include_duress As Short) As Short
        On Error GoTo get_display_zone_Error

        get_display_zone = row
get_display_zone_Exit:
        Exit Function

get_display_zone_Error:
        Select Case Err.Number
            Case Else
                pseudoMsgBox(CStr(Err.Number) & vbCr & ErrorToString(), vbCritical, "get_display_zone", 0)
                Resume get_display_zone_Exit
        End Select

    End Function

    Public Function get_partition_to_display(ByRef raw_zonecount As Short) As Short
        On Error GoTo get_partition_to_display_Error

        ' Rows below 209 leave with the default 0, which means no partition.
        If raw_zonecount < FirstPanicPoint Then Exit Function
        ' Each partition owns three consecutive rows, so 209 to 211 give 1 and 212 gives 2.
        get_partition_to_display = (raw_zonecount - FirstPanicPoint) \ 3 + 1
get_partition_to_display_Exit:
        Exit Function

get_partition_to_display_Error:
        Select Case Err.Number
            Case Else
                pseudoMsgBox(CStr(Err.Number) & vbCr & ErrorToString(), vbCritical, "get_partition_to_display", 0)
                Resume get_partition_to_display_Exit
        End Select
        Resume

    End Function

    ''' <summary>
    ''' Returns the displayed zone for a row by shifting each range onto its own number block. A row
    ''' outside every case gets a message and returns 0.
    ''' </summary>
    Public Function get_zone_to_display(ByRef raw_zonecount As Short) As Short
        On Error GoTo get_zone_to_display_Error

        Select Case raw_zonecount
            ' Normal rows keep their own number, so 1 to 128 show as 1 to 128.
            Case FirstNormPoint To 128
                get_zone_to_display = raw_zonecount

            Case FirstRelayPoint To FirstEcpPoint - 1
                ' Relay rows start at 601, so 129 gives 601 and 160 gives 632.
                get_zone_to_display = (raw_zonecount - FirstRelayPoint) + 601


            Case FirstEcpPoint To FirstFirePoint - 1
                ' ECP rows start at 800, so 161 gives 800 and 192 gives 831.
                get_zone_to_display = (raw_zonecount - FirstEcpPoint) + 800

            Case FirstFirePoint To FirstBurgPoint - 1
                ' Fire rows start at 970, so 193 gives 970 and 200 gives 977.
                get_zone_to_display = raw_zonecount - FirstFirePoint + 970

            Case FirstBurgPoint To PollLoopPoint - 1
                ' Burglary rows start at 987, so 201 gives 987 and 206 gives 992.
                get_zone_to_display = raw_zonecount - FirstBurgPoint + 987

            Case PollLoopPoint
                ' The poll loop row 207 always shows as 997.
                get_zone_to_display = raw_zonecount - PollLoopPoint + 997

            Case FirstPanicPoint To FirstPanicPoint + 1
                ' The first two panic rows give 995 (209) and 996 (210).
                get_zone_to_display = raw_zonecount - FirstPanicPoint + 995

            Case LastPanicPoint
                ' The last panic row, 211, shows as 999.
                get_zone_to_display = raw_zonecount - LastPanicPoint + 999

            Case Else
                ' Rows such as 0, 208 or 212 reach this branch, so the function returns 0.
                pseudoMsgBox("Unexpected zone struct row" & CStr(raw_zonecount), vbCritical, "get_zone_to_display", 0)
        End Select
get_zone_to_display_Exit:
        Exit Function

get_zone_to_display_Error:
        Select Case Err.Number
            Case Else
                pseudoMsgBox(CStr(Err.Number) & vbCr & ErrorToString(), vbCritical, "get_zone_to_display", 0)
                Resume get_zone_to_display_Exit
        End Select

    End Function

    Public Sub insert_feature(ByVal global_feature_id As Integer, ByVal repeat As Short, ByVal old_value As Object, ByVal new_value As Object, ByRef compare_history() As history_structure, ByVal insert_index As Short)

    End Sub

    Public Sub non_e2_to_Screen_var(ByRef ID As Integer, ByRef Index As Short, ByRef Value As Object)

    End Sub

    Public Function screen_var_to_non_e2(ByRef ID As Integer, ByRef Index As Short) As Object


    End Function

    Public Sub Set_Shell_Data(ByRef default_e2 As Short)
        On Error GoTo Set_Shell_Data_Error

Set_Shell_Data_Exit:
        Exit Sub

Set_Shell_Data_Error:
        Select Case Err.Number
            Case Else
                pseudoMsgBox(CStr(Err.Number) & vbCr & ErrorToString(), vbCritical, "Set_Shell_Data", 0)
                Resume Set_Shell_Data_Exit
        End Select

    End Sub

    ''' <summary>
    ''' Reads time_str as bytes: char 1 is minutes, char 2 is the hour with a PM flag in its high
    ''' bit, char 3 is the day, char 4 is the month and the last char is a two-digit year. For
    ''' example, minutes 5, hour &amp;H83, day 14, month 7 and year 99 give "3:05 PM  Date:
    ''' 7/14/1999".
    ''' </summary>
    Public Function TimeProcessor(ByRef time_str As String) As String

        On Error GoTo TimeProcessor_Error

        Dim Century As String
        ' A month byte of zero gives the century "/00". Otherwise a year below 80 counts as 20xx
        ' and a year of 80 or more as 19xx.
        If Asc(Mid(time_str, 4, 1)) > 0 Then
            Century = CStr(IIf(Asc(Right(time_str, 1)) < 80, "/20", "/19"))
        Else
            Century = "/00"
        End If
        Dim Year_str As String
        Year_str = CStr(Asc(Right(time_str, 1)))
        ' vbLf is character 10, so a year byte below 10 gets a leading zero, for example 5 becomes
        ' "05".
        If Right(time_str, 1) < vbLf Then Year_str = "0" & Year_str

        ' Only the low seven bits hold the hour, and the hour is never zero-padded.
        TimeProcessor = CStr(Asc(Mid(time_str, 2, 1)) And &H7F) & ":"
        If Mid(time_str, 1, 1) < vbLf Then TimeProcessor = TimeProcessor & "0"
        TimeProcessor = TimeProcessor & CStr(Asc(Mid(time_str, 1, 1)))
        ' The high bit of the hour byte picks PM or AM.
        If (Asc(Mid(time_str, 2, 1)) And &H80) <> 0 Then TimeProcessor = TimeProcessor & " PM" Else TimeProcessor = TimeProcessor & " AM"
        ' The month is printed before the day.
        TimeProcessor = TimeProcessor & "  Date: " & CStr(Asc(Mid(time_str, 4, 1))) & "/"
        TimeProcessor = TimeProcessor & CStr(Asc(Mid(time_str, 3, 1))) & Century & Year_str
TimeProcessor_Exit:
        Exit Function

TimeProcessor_Error:
        Select Case Err.Number
            Case Else
                pseudoMsgBox(CStr(Err.Number) & vbCr & ErrorToString(), vbCritical, "TimeProcessor", 0)
                Resume TimeProcessor_Exit
        End Select
        Resume

    End Function

    Public Function use_compare_history(ByRef global_feature As Integer, ByRef repeat As Short, ByRef old_value As Object, ByRef new_value As Object) As Short


        ' Returns -1 for every set of arguments.
        use_compare_history = -1

    End Function

    Public Function vb_structure_to_VB_variable(ByVal vb_structure As Short, ByRef vb_length As Short) As Short



    End Function

    Public Function xtra_description(ByRef GlobalFeature As Integer, ByRef NewIndex As Short, ByRef old_value As Object, ByRef new_value As Object, ByRef bit_changed As Short) As String

        On Error GoTo xtra_description_Error

        ' Always gives an empty extra description, so final_descript returns gfd unchanged.
        xtra_description = ""
xtra_description_Exit:
        Exit Function

xtra_description_Error:
        Select Case Err.Number
            Case Else
                pseudoMsgBox(CStr(Err.Number) & vbCr & ErrorToString(), vbCritical, "xtra_description", 0)
                Resume xtra_description_Exit
        End Select
        Resume

    End Function


    Public Declare Function fbicrc Lib "fbicrc.dll" Alias "fbicrc" (ByRef rcv_buffer As String, ByRef crc_string As String) As Short
    '*************************************************************************************
    '*
    '* NOTE: We no longer have to call fbicrc for every character to send it to the port
    '*       We can pass a string with no null character at the end to get passed the
    '*       one-null problem.  fbicrc now converts the incoming string into a char
    '*       array which has no null or zero c==0(this is how C likes it). The extra lib
    '*       routine (zmemcpy in decode32.dll) will take a vb string without a null
    '*       at the end with correct lenb() information and copy it to the return buffer
    '*       "crc_string" . ALL OF THIS removes the need to call fbicrc once for every
    '*       char to send it and to pad it with FIFO for a 14 byte frame(8+5+1 for null)
    '*       we only pad it so vb won't barf on the really long arrays(another lenb problem)
    '*
    '*************************************************************************************

    Public Declare Function GetAsyncKeyState Lib "user32" Alias "GetAsyncKeyState" (ByVal vKey As Integer) As Short
    ''' <summary>
    ''' Window messages numbered from WM_USER upward are free for private use by window classes.
    ''' </summary>
    Public Const WM_USER As Short = 1024
    ''' <summary>
    ''' wCmd selects the relation to follow, such as next sibling or owner, and the call returns 0
    ''' when no such window exists.
    ''' </summary>
    Public Declare Function GetWindow Lib "user32" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer


    '***************************************************************
    '*   DWSPY32.DLL is a stripped-down build so that any
    '*   malevolent code is removed
    '*   DO NOT PUT "ALIAS" as part of declaration, use dllname for call
    '***************************************************************
    Public Declare Function dwGetPropertyValue Lib "dwspy32.dll" (ByVal ctl As Control, ByVal ProcessID As Integer, ByVal propname As String, ByRef iresptr As Integer, ByRef proptype As Short) As Object

    ''' <summary>
    ''' The caller passes a string already filled to nMaxCount characters; the return value is how
    ''' many characters were written into it.
    ''' </summary>
    Public Declare Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hwnd As Integer, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer
    ''' <summary>
    ''' Returns the focused window only for the calling thread's input queue, otherwise 0.
    ''' </summary>
    Public Declare Function GetFocus Lib "user32" Alias "GetFocus" () As Integer

    Public Declare Sub zmemcpy Lib "decode32.dll" Alias "_zmemcpy@20" (ByRef Dest As Object, ByVal deststart As Integer, ByRef src As Object, ByVal srcstart As Integer, ByVal length As Integer)

    Public Declare Function fire_vbevent Lib "decode32.dll" Alias "_fire_vbevent@8" (ByRef vbcontrol As Object, ByVal vb_event As Short) As Short


    Public setup_comm_from_mdiform_load As Short


    ''' <summary>
    ''' nCmdShow picks the show state; the return value tells whether the window was visible before
    ''' the call.
    ''' </summary>
    Public Declare Function ShowWindow Lib "user32" Alias "ShowWindow" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer
    ''' <summary>
    ''' Calls user32 SetFocus under the name SFocus and returns the handle that had focus before, or
    ''' 0.
    ''' </summary>
    Public Declare Function SFocus Lib "user32" Alias "SetFocus" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' Fetch the length with GetWindowTextLength first, then pass a buffer one character longer so
    ''' the terminator fits.
    ''' </summary>
    Public Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Public Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' Returns the window's thread id and writes its process id into lpdwprocessid.
    ''' </summary>
    Public Declare Function GetWindowThreadProcessId Lib "user32" Alias "GetWindowThreadProcessId" (ByVal hwnd As Integer, ByRef lpdwprocessid As Integer) As Integer
    ''' <summary>
    ''' Attaching to another thread's input lets GetFocus and SetFocus act on that thread's windows;
    ''' calling again with fAttach 0 detaches.
    ''' </summary>
    Public Declare Function AttachThreadInput Lib "user32" (ByVal idAttach As Integer, ByVal idAttachTo As Integer, ByVal fAttach As Integer) As Byte
    ''' <summary>
    ''' With these combo box messages, wParam is the index to search after (-1 searches the whole
    ''' list), and the result is a match index or -1.
    ''' </summary>
    Public Const CB_FINDSTRINGEXACT As Integer = &H158
    Public Const CB_FINDSTRING As Integer = &H14C
    Public Declare Function SendMessageByString Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
End Module
