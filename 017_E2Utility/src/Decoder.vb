' Reads and rewrites an E2 byte image one panel feature at a time, driven by a panel-features
' recordset whose rows give each global feature's nibble and bit position, repeat count and value
' layout. new_decode_e2 and new_decode_e2_panel turn an image, or feature defaults when the
' segment is not valid, into a fabricated gfid/index/value recordset. new_create_compare_panel
' walks the same feature rows with such a recordset to write values into the image or compare it
' against a base image, counting diffs and collecting history rows. Both loops load the
' module-level panelFeatures through Setup_pf_from_recordset before each native call and share the
' module buffers nArr, lArr and bytArr, so concurrent calls would overwrite each other's state.
Option Strict Off
Option Explicit

Imports System.Runtime.InteropServices
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Module Decoder
    ''' <summary>
    ''' Used as an upper bound in ReDim. ReDim x(255) gives 256 elements (0..255), and ReDim
    ''' x(PANEL_VALUE_FIELD_SIZE + 1) gives 257.
    ''' </summary>
    Private Const PANEL_VALUE_FIELD_SIZE As Short = 255
    Public Const UNUSED_ADDRESS As Short = 255

    ''' <summary>
    ''' Layout of one feature's decode description as handed to the native routines.
    ''' ByValArray/SizeConst only shape the marshaled form, so Initialize must allocate the arrays
    ''' before Setup_pf_from_recordset fills them. Otherwise the element writes fail on Nothing.
    ''' </summary>
    Public Structure panel_feature_structure
        ''' <summary>
        ''' ASCII bytes of the chosen default string, copied with no terminator. A zero byte after
        ''' the text comes from the array Initialize just cleared.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public default_value() As Byte
        <MarshalAs(UnmanagedType.I4)> Public decode_routine_id As Integer
        <MarshalAs(UnmanagedType.I4)> Public global_feature_id As Integer
        ''' <summary>
        ''' Absolute nibble index, set as e2_byte_start * 2 - e2_nibble_upper. For example, byte 10
        ''' with upper flag 1 gives nibble 19.
        ''' </summary>
        <MarshalAs(UnmanagedType.I4)> Public e2_nibble_start As Integer
        <MarshalAs(UnmanagedType.I2)> Public e2_nibble_length As Short
        <MarshalAs(UnmanagedType.I2)> Public e2_nibble_mask As Short
        <MarshalAs(UnmanagedType.I2)> Public e2_nibble_binary As Short
        <MarshalAs(UnmanagedType.I2)> Public e2_nibble_reverse As Short
        <MarshalAs(UnmanagedType.I2)> Public e2_bit_start As Short
        <MarshalAs(UnmanagedType.I2)> Public e2_bit_length As Short
        <MarshalAs(UnmanagedType.I2)> Public value_min As Short
        <MarshalAs(UnmanagedType.I2)> Public value_max As Short
        ''' <summary>
        ''' Null-terminated ASCII text. The same applies to conversion_map and address_breaks. See
        ''' Setup_pf_from_recordset for how the terminator is obtained.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public value_invalid() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public conversion_map() As Byte
        <MarshalAs(UnmanagedType.I2)> Public conversion_space As Short
        <MarshalAs(UnmanagedType.I2)> Public repeat_count As Short
        <MarshalAs(UnmanagedType.I2)> Public nibble_offset As Short
        <MarshalAs(UnmanagedType.I2)> Public bit_offset As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public address_breaks() As Byte

        ''' <summary>
        ''' Setup_pf_from_recordset clamps this to 0 or below. new_create_compare_panel sets it to
        ''' -2 for an Action 32 pass.
        ''' </summary>
        <MarshalAs(UnmanagedType.I2)> Public vb_start As Short
        ''' <summary>
        ''' Selects the value buffer type in both loops: -2 means one Short per repeat, -4 means one
        ''' Integer per repeat, and any other value is the fixed character width of each repeat.
        ''' </summary>
        <MarshalAs(UnmanagedType.I2)> Public vb_type_length As Short
        <MarshalAs(UnmanagedType.I2)> Public vb_offset As Short
        <MarshalAs(UnmanagedType.I2)> Public multiplier As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public vb_breaks() As Byte
        <MarshalAs(UnmanagedType.I2)> Public additive As Short
        ''' <summary>
        ''' Called before every Setup_pf_from_recordset so that no scalar or string byte from the
        ''' previous feature survives. The string copies only overwrite as many bytes as the new
        ''' text has.
        ''' </summary>
        Public Sub Initialize()
            decode_routine_id = 0
            global_feature_id = 0
            e2_nibble_start = 0
            e2_nibble_length = 0
            e2_nibble_mask = 0
            e2_nibble_binary = 0
            e2_nibble_reverse = 0
            e2_bit_start = 0
            e2_bit_length = 0
            value_min = 0
            value_max = 0
            conversion_space = 0
            repeat_count = 0
            nibble_offset = 0
            bit_offset = 0
            vb_start = 0
            vb_type_length = 0
            vb_offset = 0
            multiplier = 0
            additive = 0
            ' Upper bounds 256 and 255 give 257- and 256-element arrays, all zero-filled, which
            ' supplies the terminators the string copies rely on.
            ReDim default_value(PANEL_VALUE_FIELD_SIZE + 1), value_invalid(PANEL_VALUE_FIELD_SIZE), conversion_map(PANEL_VALUE_FIELD_SIZE), address_breaks(PANEL_VALUE_FIELD_SIZE + 1), vb_breaks(PANEL_VALUE_FIELD_SIZE)
        End Sub
    End Structure

    ''' <summary>
    ''' Per-repeat error record passed to the native calls, packed with no padding between fields.
    ''' Its two byte arrays must be allocated through Initialize before the record is marshaled.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure e2_error_structure
        Public glf_id As Integer
        Public e2_nibble_offset As Integer
        Public vb_byte_offset As Integer
        Public repeat As Short

        Public error_code As Short
        ''' <summary>
        ''' The VBFixedArray upper bound of 256 and SizeConst 257 describe the same 257-byte field
        ''' that Initialize allocates.
        ''' </summary>
        <VBFixedArray(PANEL_VALUE_FIELD_SIZE + 1), MarshalAs(UnmanagedType.ByValArray, SizeConst:=PANEL_VALUE_FIELD_SIZE + 2, ArraySubType:=UnmanagedType.U1)> Public error_value() As Byte
        <VBFixedArray(PANEL_VALUE_FIELD_SIZE + 1), MarshalAs(UnmanagedType.ByValArray, SizeConst:=PANEL_VALUE_FIELD_SIZE + 2, ArraySubType:=UnmanagedType.U1)> Public new_value() As Byte
        Public Sub Initialize()
            ReDim error_value(PANEL_VALUE_FIELD_SIZE + 1), new_value(PANEL_VALUE_FIELD_SIZE + 1)
        End Sub
    End Structure

    ''' <summary>
    ''' Four nibble entries (indices 0..3) per image byte, as filled into the two-dimensional array
    ''' passed to e2_getinfo.
    ''' </summary>
    Public Structure E2_Byte_Struct
        <VBFixedArray(3)> Public E2_Byte() As E2_Nibble_Struct
        Public Sub Initialize()
            ReDim E2_Byte(3)
        End Sub
    End Structure

    Public Structure DisplayRec
        Public Index As Integer
        Public DisplayIndex As Integer
        Public XtraIndex As Integer
    End Structure

    Public Structure E2_Nibble_Struct
        Public E2_Global_Id As Integer
        Public E2_Global_Count As Integer
    End Structure

    ''' <summary>
    ''' Has the window-procedure shape (hwnd, msg, wParam, lParam) so that CallWindowProcA can
    ''' invoke it. The ByRef variable reaches it as the first argument, which is its address.
    ''' </summary>
    Private Delegate Function VarPtrCallbackDelegate(ByVal address As Integer, ByVal unused1 As Integer, ByVal unused2 As Integer, ByVal unused3 As Integer) As Integer

    Public compare_history() As clsHistory.HistoryProps
    ''' <summary>
    ''' Chooses which default column Setup_pf_from_recordset reads: 0 or 1 means default_value, and
    ''' 2 to 5 mean default_value2 to default_value5.
    ''' </summary>
    Public gDefault_number_for_pf As Short
    ''' <summary>
    ''' Passed through unchanged to every native create, compare, decode and default call in this
    ''' module.
    ''' </summary>
    Public error_checking_in_dll As Short
    ''' <summary>
    ''' Scratch description of the current feature, overwritten on every row of both the decode and
    ''' create loops.
    ''' </summary>
    Public panelFeatures As panel_feature_structure
    '
    '
    '
    Public e2_error() As e2_error_structure
    ''' <summary>
    ''' Value buffers indexed from 1 by both loops, so element 0 is never filled. They are erased
    ''' after each feature and re-dimensioned for the next one.
    ''' </summary>
    Public nArr() As Short
    Public lArr() As Integer
    Public bytArr() As Byte

    Public Declare Function e2_getinfo Lib "Decode32.dll" Alias "_e2_getinfo@12" (ByVal e2_len As Integer, ByRef panel_feature_struct As Object, ByRef e2_infoarray(,) As E2_Byte_Struct) As Short
    ''' <summary>
    ''' Passing the variable ByRef puts its address in CallWindowProcA's first parameter, and
    ''' VarPtrCallback hands it straight back. This yields a 32-bit address in the Integer result.
    ''' </summary>
    Private Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal wndProc As VarPtrCallbackDelegate, ByRef var As Byte, ByVal unused1 As Integer, ByVal unused2 As Integer, ByVal unused3 As Integer) As Integer
    Private Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal wndProc As VarPtrCallbackDelegate, ByRef var As Short, ByVal unused1 As Integer, ByVal unused2 As Integer, ByVal unused3 As Integer) As Integer
    Private Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal wndProc As VarPtrCallbackDelegate, ByRef var As Integer, ByVal unused1 As Integer, ByVal unused2 As Integer, ByVal unused3 As Integer) As Integer

    Private Function VarPtrCallback(ByVal address As Integer, ByVal unused1 As Integer, ByVal unused2 As Integer, ByVal unused3 As Integer) As Integer
        Return address
    End Function

    ''' <summary>
    ''' Returns the address CallWindowProcA passes for var. VarPtrShort and VarPtrInt do the same
    ''' for their types.
    ''' </summary>
    Public Function VarPtrByte(ByRef var As Byte) As Integer
        Return CallWindowProc(New VarPtrCallbackDelegate(AddressOf VarPtrCallback), var, 0, 0, 0)
    End Function

    Public Function VarPtrShort(ByRef var As Short) As Integer
        Return CallWindowProc(New VarPtrCallbackDelegate(AddressOf VarPtrCallback), var, 0, 0, 0)
    End Function

    Public Function VarPtrInt(ByRef var As Integer) As Integer
        Return CallWindowProc(New VarPtrCallbackDelegate(AddressOf VarPtrCallback), var, 0, 0, 0)
    End Function

    ''' <summary>
    ''' Per feature row: builds a value buffer from the recPanelValues rows with that gfid and calls
    ''' e2_create to write them into the image, or calls e2_compare, or runs an Action 32 pass.
    ''' Diffs and history follow. Returns 0 on a full pass, 32 when store_change bit 64 sees a
    ''' difference, 16 for an invalid diff count, or a native code or Err.Number. The rewritten
    ''' image reaches e2_segment.AllData only when every row is processed. Every early exit skips
    ''' that step.
    ''' </summary>
    Public Function new_create_compare_panel(ByVal recPanelValues As ADODB.Recordset, ByVal recPanelFeatures As ADODB.Recordset, ByRef e2_segment As clsE2, ByRef base_e2_segment As clsE2, ByVal Action As Short, ByVal use_e2_compare As Short, ByVal store_change As Short, ByVal store_history As Short, ByVal base_str As String) As Short
        On Error GoTo Err_Handler
        Dim bytBase() As Byte
        Dim iBaseLength As Integer
        Dim i As Short
        Dim limit_features As Short
        Dim sErrorMsg As String
        Dim DataByte() As Byte
        Dim iDataLengh As Integer
        Dim sFeatureString As String
        Dim rsCopy As ADODB.Recordset
        Dim fldCopy As ADODB.Field
        Dim glf_id_copy As Integer
        Dim e2_error() As e2_error_structure
        Dim len_data_byte As Integer
        Dim fldGlobalFeatureid As ADODB.Field
        Dim fldVBLength As ADODB.Field
        Dim fldHideHistory As ADODB.Field
        Dim create_compare_return As Short
        Dim gfid As Integer
        Dim vblen As Short
        Dim diffs As Byte
        Dim j As Integer
        Dim vb_start, vb_len, total_data_len As Short
        Dim my_data_len As Integer
        Dim size_of_pfs As Integer
        Dim rsPanelFeatures As ADODB.Recordset
        Dim data_start As IntPtr
        Dim temp_e2 As e2_error_structure
        Dim myrepeats As Short
        Dim idx As Short
        Dim field_len As Short
        Dim data_index As Short
        Dim eData As Object
        Dim [myBase] As IntPtr
        Dim gfidString As String
        Dim My_history_array(0) As clsHistory.HistoryProps
        Dim new_e2, base_e2 As clsE2.E2Props
        Dim return_array() As clsHistory.HistoryProps
        Dim num_of_recs As Integer
        Dim num_of_repeats As Short
        Dim mydefault As Short
        Dim rsDecode As ADODB.Recordset
        '' copy e2 to a byte array because it is used for default and e2_decode calls
        If Not e2_segment Is Nothing Then
            ' Works on a copy, so e2_segment.e2_data stays as it was. The edited bytes come back
            ' from data_start after the loop and are stored through AllData.
            DataByte = VB6.CopyArray(e2_segment.e2_data)
            len_data_byte = e2_segment.length
        Else
            len_data_byte = e2_segment.length
            ReDim DataByte(len_data_byte)
        End If
        '' copy base_e2 to byte array only if it is needed
        If Not base_e2_segment Is Nothing Then
            bytBase = VB6.CopyArray(base_e2_segment.e2_data)
            iBaseLength = base_e2_segment.length
        Else
            ' Without a base image, a zero-filled buffer the length of the edited image is used.
            ' ReDim gives length + 1 elements, but only length bytes are copied to unmanaged
            ' memory.
            iBaseLength = e2_segment.length
            ReDim bytBase(iBaseLength)
        End If

        '' setup panel values recordset
        If recPanelValues IsNot Nothing Then
            ' A clone has its own cursor, so the Find and MoveNext calls below leave the caller's
            ' position in recPanelValues unchanged.
            rsCopy = recPanelValues.Clone(ADODB.LockTypeEnum.adLockUnspecified)
            fldCopy = rsCopy("value")
            rsCopy.MoveFirst()
        End If

        e2_segment.diffs = 0

        'Loop through the pfs
        rsPanelFeatures = recPanelFeatures.Clone(ADODB.LockTypeEnum.adLockUnspecified)
        With rsPanelFeatures
            fldGlobalFeatureid = .Fields("global_feature_id")
            fldVBLength = .Fields("vb_structure")
            fldHideHistory = .Fields("hide_history")
            .MoveFirst()
        End With
        data_start = System.Runtime.InteropServices.Marshal.AllocHGlobal(len_data_byte)
        System.Runtime.InteropServices.Marshal.Copy(DataByte, 0, data_start, len_data_byte)
        [myBase] = System.Runtime.InteropServices.Marshal.AllocHGlobal(iBaseLength)
        System.Runtime.InteropServices.Marshal.Copy(bytBase, 0, [myBase], iBaseLength)

        Do While Not rsPanelFeatures.EOF
            ' A skipped row jumps straight to L0Nxt, so it adds no diffs or history and makes no
            ' native call.
            If limit_features Then
                Select Case fldGlobalFeatureid.Value
                    Case &H441 To &H444, &H469, &H46B, &H46C, &H55E, &H55F, &H7AF To &H7B7, &H560 To &H565
                        'these global feature ids are skipped
                        GoTo L0Nxt
                End Select
            End If

            ' The reset must come first because Setup_pf_from_recordset copies only the bytes of
            ' each new string.
            panelFeatures.Initialize()
            Call Setup_pf_from_recordset(rsPanelFeatures, panelFeatures)

            num_of_repeats = panelFeatures.repeat_count
            'This looks obscene, but it is the only way to guarantee e2_create works
            ReDim return_array(num_of_repeats)
            ReDim e2_error(num_of_repeats)
            If use_e2_compare Then
                diffs = 0
                create_compare_return = e2_compare(data_start, len_data_byte, [myBase], iBaseLength, return_array, diffs, panelFeatures, e2_error, error_checking_in_dll)
            Else
                If Action And 32 Then
                    panelFeatures.vb_start = -2
                    create_compare_return = e2_create(data_start, len_data_byte, IntPtr.Zero, 0, return_array, 2, diffs, panelFeatures, 0, 0, e2_error, error_checking_in_dll)
                    create_compare_return = 0

                Else
                    ' A NULL vb_structure reads as -1. Rows marked 255 get no values from the
                    ' panel-values recordset, mirroring new_decode_e2_panel, which produces no
                    ' rows for them.
                    mydefault = CShort(IIf(IsDBNull(fldVBLength.Value), -1, fldVBLength.Value))
                    gfid = panelFeatures.global_feature_id
                    If 1374 = gfid Then
                        gfid = 1374
                    End If
                    If mydefault = 255 Then
                        create_compare_return = e2_create(data_start, len_data_byte, [myBase], iBaseLength, return_array, Action, diffs, panelFeatures, 0, 0, e2_error, error_checking_in_dll)

                    Else
                        idx = panelFeatures.vb_type_length
                        gfidString = "gfid=" & CStr(gfid)
                        rsDecode = rsCopy
                        ' rsDecode is the same object as rsCopy, so fldCopy now reads the found
                        ' row. Find starts at the current record and rsCopy is never rewound, so
                        ' features must appear in the same order in both recordsets, with a
                        ' feature's repeats on consecutive rows. If no row is found, the cursor is
                        ' at EOF and reading fldCopy goes to Err_Handler.
                        rsDecode.Find(gfidString, 0, ADODB.SearchDirectionEnum.adSearchForward)
                        Select Case idx
                            Case -2
                                ReDim nArr(num_of_repeats)
                                ' Repeats fill indices 1..num_of_repeats in row order, matching
                                ' the index column written by new_decode_e2_panel.
                                For i = 1 To num_of_repeats
                                    If IsNumeric(fldCopy.Value) Then
                                        nArr(i) = fldCopy.Value
                                    Else
                                        ' A non-numeric value is reported and stored as 0, and
                                        ' processing goes on with the next repeat.
                                        MsgBox("invalid value " & fldCopy.Value)
                                        nArr(i) = 0
                                    End If
                                    rsDecode.MoveNext()
                                Next
                                eData = nArr
                                ' Buffer length in bytes is two per Short. For example, 3 repeats
                                ' give 6.
                                vblen = num_of_repeats * 2
                                create_compare_return = e2_create(data_start, len_data_byte, [myBase], iBaseLength, return_array, Action, diffs, panelFeatures, eData, vblen, e2_error, error_checking_in_dll)

                            Case -4
                                ReDim lArr(num_of_repeats)
                                vblen = num_of_repeats * 4
                                For i = 1 To num_of_repeats
                                    ' CInt raises on a non-numeric value, which ends the whole
                                    ' pass through Err_Handler.
                                    lArr(i) = CInt(fldCopy.Value)
                                    rsDecode.MoveNext()
                                Next
                                eData = lArr
                                create_compare_return = e2_create(data_start, len_data_byte, [myBase], iBaseLength, return_array, Action, diffs, panelFeatures, eData, vblen, e2_error, error_checking_in_dll)

                            Case Else
                                ' Fixed-width text, idx bytes per repeat, laid out from index 1.
                                ' For example, idx 4 with 2 repeats gives vblen 8, with repeat 1
                                ' in bytes 1..4 and repeat 2 in bytes 5..8.
                                vblen = num_of_repeats * idx
                                data_index = 0
                                ReDim bytArr(vblen)
                                For i = 1 To num_of_repeats
                                    ' For gfid 2, a non-blank value is zero-padded to four digits,
                                    ' so 7 becomes "0007".
                                    If (gfid = 2) And (fldCopy.Value.ToString.Trim.Length > 0) Then
                                        Dim Temp As Integer = fldCopy.Value
                                        sFeatureString = Temp.ToString("D4")
                                    Else
                                        sFeatureString = fldCopy.Value.ToString
                                    End If
                                    field_len = CShort(Len(sFeatureString))
                                    For j = 1 To idx
                                        data_index = data_index + 1
                                        ' Shorter values are padded with spaces and longer ones
                                        ' are cut at idx characters. For example, "AB" with idx 4
                                        ' becomes 41 42 20 20.
                                        If j > field_len Then
#Disable Warning BC42016 ' Conversion from 'Integer' to 'Byte' may cause loss of data.
                                            bytArr(data_index) = &H20
#Enable Warning BC42016 ' Conversion from 'Integer' to 'Byte' may cause loss of data.
                                        Else
                                            bytArr(data_index) = CByte(Asc(Mid(sFeatureString, j, 1)))
                                        End If
                                    Next
                                    rsDecode.MoveNext()
                                Next
                                eData = bytArr
                                create_compare_return = e2_create(data_start, len_data_byte, [myBase], iBaseLength, return_array, Action, diffs, panelFeatures, eData, vblen, e2_error, error_checking_in_dll)

                        End Select
                        rsDecode = Nothing
                    End If
                End If
            End If

            If Action And 32 Then
                'dont count the diffs if doing a Memobus conversion
            Else

                If create_compare_return Then
                    sFeatureString = CType(fldGlobalFeatureid.Value, String)
                    If create_compare_return = -279 Then
                        'Corrupt E2
                        e2_segment.CompareBaseE2HasError = True
                        create_compare_return = 64
                        If store_history = 0 Then
                            MsgBox("An error was found in the " & UCase(base_str) & " data while comparing it to another E2" & vbCr & vbCr & "Global Feature (" & gfid & ") " & sFeatureString & vbCrLf & "has an invalid value stored in the " & UCase(base_str) & " E2." & vbCrLf & vbCrLf & "This should not be a problem because the E2 you save will not have this problem", MsgBoxStyle.Information)
                        End If
                    Else
                        If use_e2_compare Then
                            MsgBox("Error in e2_compare routine" & Chr(13) & "Return code: " & create_compare_return & Chr(13) & "Global feature id: " & gfid & vbCrLf & "Global Feature (" & gfid & ") " & sFeatureString)
                        Else
                            MsgBox("Error in e2_create routine" & Chr(13) & "Return code: " & create_compare_return & Chr(13) & "Global feature id: " & gfid & vbCrLf & "Global Feature (" & gfid & ") " & sFeatureString)
                        End If
                    End If
                End If
                ' With store_change bit 64, the first feature that differs, or hits a corrupt
                ' base, ends the pass with 32. The image is then not written back.
                If (store_change And 64) = 64 Then
                    e2_segment.diffs = diffs
                    If (diffs > 0) Or (create_compare_return = 64) Then
                        new_create_compare_panel = 32
                        GoTo MEMOBUS_SHORTCUT
                    End If
                End If
                If diffs < 0 Then
                    MsgBox("Invalid number of changes, diffs returned " & diffs & Chr(13) & "Global Feature ID " & gfid)
                    create_compare_return = 16
                Else
                    ' Rows with hide_history set add neither history entries nor diffs to
                    ' e2_segment.diffs.
                    If store_history Or ((store_change And 8) = 8) Then
                        If Not fldHideHistory.Value Then
                            e2_segment.diffs = e2_segment.diffs + diffs
                            ' The store result replaces the native return code, so a successful
                            ' store clears an earlier nonzero code for this feature.
                            create_compare_return = create_compare_store_values(diffs, My_history_array, store_history, store_change, gfid, return_array)
                        End If
                    Else
                        'This is a Verify, just exit
                    End If
                End If
                ' Any remaining nonzero code stops the pass with that value and skips writing the
                ' image back.
                If create_compare_return Then
                    new_create_compare_panel = create_compare_return
                    GoTo MEMOBUS_SHORTCUT
                End If 'Something unexpected
            End If
L0Nxt:
            rsPanelFeatures.MoveNext()
            ' Releasing the buffers per feature keeps the next feature's ReDim from seeing stale
            ' data.
            Erase nArr, lArr, bytArr, e2_error
        Loop

        new_create_compare_panel = create_compare_return
        ' Native edits made through data_start are copied back here and become the segment's data
        ' through AllData.
        System.Runtime.InteropServices.Marshal.Copy(data_start, DataByte, 0, len_data_byte)
        new_e2.Data = VB6.CopyArray(DataByte)
        new_e2.length = len_data_byte
        e2_segment.AllData = new_e2
        If store_history Or ((store_change And 8) = 8) Then
            ' My_history_array starts with one empty element at index 0, and the stored
            ' differences follow from index 1.
            e2_segment.CompareHistory = VB6.CopyArray(My_history_array)
        End If
' This point is reached after normal completion, from a stop at a feature, and from Err_Handler through Resume. The
' clones are closed and the image buffers freed here, and the caller's recordsets stay open.
MEMOBUS_SHORTCUT:
        diffs = 0
        Erase nArr, lArr, bytArr, e2_error
        If rsPanelFeatures IsNot Nothing Then
            rsPanelFeatures.Close()
        End If
        If rsCopy IsNot Nothing Then
            rsCopy.Close()
        End If
        ' Both pointers stay IntPtr.Zero when an error occurs before allocation, and FreeHGlobal
        ' ignores IntPtr.Zero.
        System.Runtime.InteropServices.Marshal.FreeHGlobal(data_start)
        System.Runtime.InteropServices.Marshal.FreeHGlobal([myBase])
        Exit Function

Err_Handler:
        ' Every error is reported and returned as Err.Number. Resume then runs the cleanup without
        ' writing the image back.
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "E2Utility.new_create_compare_panel")
                new_create_compare_panel = Err.Number
        End Select
        Resume MEMOBUS_SHORTCUT
    End Function

    ''' <summary>
    ''' Appends the first diffs entries of History, starting at index 1, after the current end of
    ''' compare_history, growing it by one element at a time. With store_change bit 8, each entry is
    ''' marked safe_to_merge and no entry goes past index 800. For example, UBound 799 with diffs 3
    ''' adds only index 800. Returns 0, or Err.Number after a reported error.
    ''' </summary>
    Private Function create_compare_store_values(ByRef diffs As Short, ByRef compare_history() As clsHistory.HistoryProps, ByRef store_history As Short, ByRef store_change As Short, ByRef global_feature_id As Integer, ByRef History() As clsHistory.HistoryProps) As Short
        On Error GoTo ErrHandler
        Dim i, end_of_array, ErrorHandler, comp_start_value As Short
        ErrorHandler = 0
        comp_start_value = UBound(compare_history)
        If (store_change And 8) = 8 Then
            end_of_array = CShort(IIf((comp_start_value + diffs) < 800, comp_start_value + diffs, 800))
        Else
            end_of_array = comp_start_value + diffs
        End If
        ' Appending starts right after the existing upper bound. With UBound 5 and diffs 3,
        ' entries land at 6, 7 and 8.
        end_of_array = comp_start_value
        For i = 1 To diffs
            If (store_change And 8) = 8 Then
                If (comp_start_value + i) > 800 Then
                    Exit For
                End If
            End If
            end_of_array = end_of_array + 1
            ReDim Preserve compare_history(end_of_array)
            compare_history(end_of_array).global_feature_id = History(i).global_feature_id
            compare_history(end_of_array).repeat = History(i).repeat
            compare_history(end_of_array).old_value = History(i).old_value
            compare_history(end_of_array).new_value = History(i).new_value
            If (store_change And 8) = 8 Then
                compare_history(end_of_array).safe_to_merge = True
            End If
            end_of_array = UBound(compare_history)
        Next
        create_compare_store_values = ErrorHandler
' The normal path also falls through this label and exits. ErrHandler resumes here after setting
' the error number.
Err_Handler:
        Exit Function
ErrHandler:
        Select Case Err.Number
            Case Else 'unexpected error, drop out and see what happens
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "create_compare_store_values")
                create_compare_store_values = Err.Number
        End Select
        Resume Err_Handler
    End Function

    ''' <summary>
    ''' Builds a new gfid/index/value recordset. For each feature row not marked 255, the value
    ''' buffer is filled by e2_getdefault when E2_NEW is nonzero, or by e2_decode from an unmanaged
    ''' copy of the image. One row is then added per repeat. A native failure puts "Decode Error: n"
    ''' in every repeat of that feature. After an error, the function returns Nothing.
    ''' </summary>
    Public Function new_decode_e2_panel(ByVal my_e2_segment As clsE2, ByVal E2_NEW As Short, ByVal recPanelFeatures As ADODB.Recordset) As ADODB.Recordset
        On Error GoTo Err_Handler
        '
        Dim i, j As Short

        Dim ret_val, data_len As Integer
        Dim repeats, idx, ret_code, data_index, field_len As Short
        Dim recPanelValues As ADODB.Recordset
        Dim rsPanelFeaturesDecode As ADODB.Recordset
        Dim fldVBDecode, fldGlobalFeatureid As ADODB.Field
        Dim s, sFeatureString As String
        Dim global_feature_id As Integer
        Dim key_e2_table() As E2_Nibble_Struct
        Dim double_check_e2_table() As E2_Byte_Struct
        Dim fldByte As ADODB.Field
        Dim DataByte() As Byte
        Dim E2_Data As IntPtr
        Dim vblen As Short
        Dim fldField_id As ADODB.Field
        Dim OverloadConst As Object
        Dim e2_error() As e2_error_structure
        Dim mydefault As Short
        Dim err_index As Integer
        OverloadConst = New Object() {"gfid", "index", "value"}
        'copy e2 to a byte array because it is used for default and e2_decode calls
        If Not E2_NEW Then
            data_len = my_e2_segment.e2_data.Length
            ReDim DataByte(data_len)
            my_e2_segment.e2_data.CopyTo(DataByte, 0)
            E2_Data = System.Runtime.InteropServices.Marshal.AllocHGlobal(data_len)
            System.Runtime.InteropServices.Marshal.Copy(DataByte, 0, E2_Data, data_len)
        End If
        '
        '
        '
        If recPanelValues IsNot Nothing Then
            recPanelValues = Nothing
        End If
        '
        recPanelValues = make_panel_values_recordset() 'reset for every decode e2 session

        ' Iterating a clone leaves the caller's cursor on recPanelFeatures where it was.
        rsPanelFeaturesDecode = recPanelFeatures.Clone(ADODB.LockTypeEnum.adLockUnspecified)
        With rsPanelFeaturesDecode
            fldVBDecode = .Fields("vb_structure")
            .MoveFirst()
            'Loop through the pfs
            Do While Not .EOF

                ' Rows marked 255 get no panel-value rows, and new_create_compare_panel never
                ' looks them up.
                mydefault = CShort(IIf(IsDBNull(fldVBDecode.Value), -1, fldVBDecode.Value))
                If mydefault = 255 Then
                    GoTo DEC_L0NXT
                End If
                panelFeatures.Initialize()
                Call Setup_pf_from_recordset(rsPanelFeaturesDecode, panelFeatures)

                repeats = panelFeatures.repeat_count

                ' We have to maintain the repeat index in lock-step with
                ' e2_create, which increments the repeat index while decoding.
                ' we have to zero the repeat index even if we dont hit the repeat loop.
                ReDim e2_error(repeats)
                ' Every error record needs its byte arrays allocated before the array is marshaled
                ' to e2_decode.
                For err_index = 0 To repeats
                    e2_error(err_index).Initialize()
                Next
                global_feature_id = -1
                ret_code = -1
                sFeatureString = String.Empty
                global_feature_id = panelFeatures.global_feature_id

                idx = panelFeatures.vb_type_length


                Select Case idx
                    Case -2
                        vblen = repeats * 2
                        If E2_NEW Then
                            ReDim nArr(repeats)
                            ret_val = e2_getdefault(panelFeatures, nArr, vblen, error_checking_in_dll)
                        Else
                            ReDim nArr(repeats)
                            ret_val = e2_decode(E2_Data, data_len, panelFeatures, nArr, vblen, e2_error)
                        End If


                    Case -4
                        vblen = repeats * 4
                        If E2_NEW Then
                            ReDim lArr(repeats)
                            ret_val = e2_getdefault(panelFeatures, lArr, vblen, error_checking_in_dll)
                        Else
                            ReDim lArr(repeats)
                            ret_val = e2_decode(E2_Data, data_len, panelFeatures, lArr, vblen, e2_error)
                        End If

                    Case Else
                        ' Bytes are laid out from index 1 at idx per repeat. For example, idx 8
                        ' with 3 repeats gives vblen 24.
                        vblen = repeats * idx
                        ReDim bytArr(vblen)
                        If repeats > 1 Then
                            vblen = repeats * idx
                        End If
                        If E2_NEW Then
                            ret_val = e2_getdefault(panelFeatures, bytArr, vblen, error_checking_in_dll)
                        Else
                            ret_val = e2_decode(E2_Data, data_len, panelFeatures, bytArr, vblen, e2_error)
                        End If

                End Select
                ret_code = 0
                data_index = 0
                ' ret_code is reused as the 1-based repeat number written to the index column,
                ' matching the 1..repeat_count order new_create_compare_panel reads back.
                For i = 1 To repeats
                    ret_code = ret_code + 1
                    ' Any nonzero ret_val replaces every repeat's value with the error text.
                    If ret_val Then
                        sFeatureString = "Decode Error: " & ret_val
                    Else
                        Select Case idx
                            Case -2
                                sFeatureString = CType(nArr(ret_code), Global.System.String)
                            Case -4
                                sFeatureString = lArr(ret_code)
                            Case Else
                                ' The string is prefilled with idx spaces, then each position is
                                ' overwritten. data_index keeps counting across repeats, so with
                                ' idx 4, repeat 2 reads bytes 5..8.
                                sFeatureString = New String(Chr(32), idx)
                                For j = 1 To idx
                                    data_index = data_index + 1
                                    Mid(sFeatureString, j, 1) = Chr(bytArr(data_index))
                                Next j
                        End Select
                    End If
                    With recPanelValues
                        .AddNew(OverloadConst, New Object() {global_feature_id, ret_code, sFeatureString})
                    End With
                Next  'i
                Erase nArr, lArr, bytArr, e2_error

DEC_L0NXT: 'Get next field recorde when .EOF is false..
                .MoveNext()
            Loop
            ' This result is only reached after the whole feature loop. An error before it leaves
            ' the function returning Nothing.
            new_decode_e2_panel = recPanelValues
            '
            recPanelValues = Nothing
        End With

' Reached both normally and through Resume from Err_Handler. It closes only the clone and frees
' the image copy.
Err_HandlerNxt:
        If rsPanelFeaturesDecode IsNot Nothing Then
            rsPanelFeaturesDecode.Close()
        End If
        If nArr Is Nothing = False Then Erase nArr
        If lArr Is Nothing = False Then Erase lArr
        If bytArr Is Nothing = False Then Erase bytArr
        If e2_error Is Nothing = False Then Erase e2_error
        System.Runtime.InteropServices.Marshal.FreeHGlobal(E2_Data)
        Exit Function

Err_Handler:
        Select Case Err.Number
            Case Else 'unexpected error, drop out and see what happens
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "new_decode_e2_panel")
        End Select
        Resume Err_HandlerNxt
    End Function

    ''' <summary>
    ''' Copies the current row of pf_rs into pf. NULL numeric fields become -1, except the nibble
    ''' flags, which become 1, and the offsets, which become 32767. Strings are stored as ASCII
    ''' bytes. pf must have been through Initialize first. An error shows a message and leaves pf
    ''' partly filled.
    ''' </summary>
    Public Sub Setup_pf_from_recordset(ByRef pf_rs As ADODB.Recordset, ByRef pf As panel_feature_structure)
        On Error GoTo Err_Handler
        '
        Dim arrBytes() As Byte
        Dim Length As Integer
        Dim strDefaultValue As String
        Dim endRecords, bitPosition As Integer
        Dim strTemp As String
        Dim x As Short
        Dim rsLocal As ADODB.Recordset

        rsLocal = pf_rs
        strDefaultValue = rsLocal.Fields("default_value").Value
        Select Case gDefault_number_for_pf
            Case 0, 1
                ' do nothing
            Case 2
                strTemp = CStr(rsLocal.Fields("default_value2").Value)
            Case 3
                strTemp = CStr(rsLocal.Fields("default_value3").Value)
            Case 4
                strTemp = CStr(rsLocal.Fields("default_value4").Value)
            Case 5
                strTemp = CStr(rsLocal.Fields("default_value5").Value)

        End Select
        ' The alternate default is used only when it has more than one character. Otherwise the
        ' default_value text stays.
        If Len(strTemp) > 1 Then strDefaultValue = strTemp

        ' ASCII encoding turns each non-ASCII character into '?'. A default longer than 257 bytes
        ' overruns default_value and goes to Err_Handler.
        arrBytes = System.Text.Encoding.ASCII.GetBytes(strDefaultValue)
        Length = arrBytes.Length

        For bitPosition = 0 To Length - 1
            pf.default_value(bitPosition) = arrBytes(bitPosition)
        Next

        pf.e2_nibble_start = (rsLocal.Fields("e2_byte_start").Value * 2) - rsLocal.Fields("e2_nibble_upper").Value
        pf.e2_nibble_length = CShort(IIf(IsDBNull(rsLocal.Fields("e2_nibble_length").Value), -1, rsLocal.Fields("e2_nibble_length").Value))
        pf.e2_nibble_mask = CShort(IIf(IsDBNull(rsLocal.Fields("e2_nibble_mask").Value), -1, rsLocal.Fields("e2_nibble_mask").Value))
        pf.e2_nibble_binary = CShort(IIf(IsDBNull(rsLocal.Fields("e2_nibble_binary").Value), 1, rsLocal.Fields("e2_nibble_binary").Value))
        pf.e2_nibble_reverse = CShort(IIf(IsDBNull(rsLocal.Fields("e2_nibble_reverse").Value), 1, rsLocal.Fields("e2_nibble_reverse").Value))
        pf.e2_bit_start = CShort(IIf(IsDBNull(rsLocal.Fields("e2_bit_start").Value), -1, rsLocal.Fields("e2_bit_start").Value))
        pf.e2_bit_length = CShort(IIf(IsDBNull(rsLocal.Fields("e2_bit_length").Value), -1, rsLocal.Fields("e2_bit_length").Value))
        pf.value_min = CShort(IIf(IsDBNull(rsLocal.Fields("value_min").Value), -1, rsLocal.Fields("value_min").Value))
        pf.value_max = CShort(IIf(IsDBNull(rsLocal.Fields("value_max").Value), -1, rsLocal.Fields("value_max").Value))
        ' Concatenating with "" turns NULL into an empty string. The appended vbNullChar makes
        ' UBound equal the text length, so the loop copies only the text. For example, "AB" gives
        ' bytes 41 42 00 and copies indices 0 and 1, with the terminator left from Initialize.
        strDefaultValue = "" & rsLocal.Fields("value_invalid").Value & vbNullChar
        arrBytes = System.Text.Encoding.ASCII.GetBytes(strDefaultValue)
        Length = UBound(arrBytes)
        For bitPosition = 0 To (Length - 1)
            pf.value_invalid(bitPosition) = arrBytes(bitPosition)
        Next
        pf.conversion_space = CShort(IIf(IsDBNull(rsLocal.Fields.Item("conversion_space").Value), -1, rsLocal.Fields.Item("conversion_space").Value))
        strDefaultValue = "" & rsLocal.Fields.Item("conversion_map").Value & vbNullChar
        arrBytes = System.Text.Encoding.ASCII.GetBytes(strDefaultValue)
        Length = UBound(arrBytes)
        For bitPosition = 0 To (Length - 1)
            pf.conversion_map(bitPosition) = arrBytes(bitPosition)
        Next
        pf.decode_routine_id = CInt(IIf(IsDBNull(rsLocal.Fields("decode_routine_id").Value), -1, rsLocal.Fields("decode_routine_id").Value))
        pf.repeat_count = CShort(IIf(IsDBNull(rsLocal.Fields("repeat_count").Value), -1, rsLocal.Fields("repeat_count").Value))
        pf.nibble_offset = CShort(IIf(IsDBNull(rsLocal.Fields("nibble_offset").Value), 32767, rsLocal.Fields("nibble_offset").Value))
        pf.bit_offset = CShort(IIf(IsDBNull(rsLocal.Fields("bit_offset").Value), 32767, rsLocal.Fields("bit_offset").Value))
        strDefaultValue = "" & rsLocal.Fields("address_breaks").Value & vbNullChar
        arrBytes = System.Text.Encoding.ASCII.GetBytes(strDefaultValue)
        Length = UBound(arrBytes)
        For bitPosition = 0 To (Length - 1)
            pf.address_breaks(bitPosition) = arrBytes(bitPosition)
        Next
        pf.vb_start = CShort(IIf(IsDBNull(rsLocal.Fields("vb_start").Value), -1, rsLocal.Fields("vb_start").Value))
        'Force no more than VB array element
        If pf.vb_start > 0 Then
            pf.vb_start = 0
        End If
        pf.vb_type_length = CShort(IIf(IsDBNull(rsLocal.Fields("vb_type_length").Value), -1, rsLocal.Fields("vb_type_length").Value))
        ' vb_offset is the magnitude of vb_type_length: -2 gives 2, -4 gives 4, 6 gives 6, and
        ' NULL gives -1.
        If IsDBNull(rsLocal.Fields("vb_type_length").Value) Then
            x = -1
        Else
            x = Math.Abs(rsLocal.Fields("vb_type_length").Value)
        End If
        pf.vb_offset = x
        pf.global_feature_id = CInt(IIf(IsDBNull(rsLocal.Fields("global_feature_id").Value), -1, rsLocal.Fields("global_feature_id").Value))
        rsLocal = Nothing

Err_HandlerNxt:
        Exit Sub

Err_Handler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "E2Utility.Setup_pf_from_recordset")
        End Select
        Resume Err_HandlerNxt
    End Sub

    Public Function new_decode_e2(ByVal my_e2_segment As clsE2, ByVal recPanelFeatures As ADODB.Recordset) As ADODB.Recordset
        On Error GoTo Err_Handler
        Dim e2_start As Short
        ' Not on the Boolean gives 0 for a valid segment, so the image is decoded, and -1 for an
        ' invalid one, so defaults are used.
        e2_start = Not my_e2_segment.isValid
        Dim recPanelValues As ADODB.Recordset = New ADODB.Recordset
        recPanelValues = new_decode_e2_panel(my_e2_segment, e2_start, recPanelFeatures)
        new_decode_e2 = recPanelValues
        recPanelValues = Nothing
Err_HandlerNxt:
        Exit Function
Err_Handler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "new_decode_e2")
        End Select
        Resume Err_HandlerNxt
    End Function

    ''' <summary>
    ''' Creates an empty in-memory recordset with no connection, whose value column holds up to 32
    ''' characters. It is the shape new_decode_e2_panel fills and new_create_compare_panel reads by
    ''' gfid.
    ''' </summary>
    Private Function make_panel_values_recordset() As ADODB.Recordset
        On Error GoTo Err_Handler
        Dim rst As New ADODB.Recordset
        With rst
            'This is the structure to create for the decoded panel values
            .Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
            .Fields.Append("index", ADODB.DataTypeEnum.adSmallInt)
            .Fields.Append("value", ADODB.DataTypeEnum.adVarChar, 32)
            .Open(, , , , -1)
        End With
        make_panel_values_recordset = rst
        rst = Nothing

Err_HandlerNxt:
        Exit Function
Err_Handler:
        Select Case Err.Number
            Case Else 'unexpected error, drop out and see what happens
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "make_panel_values_recordset")
        End Select
        Resume Err_HandlerNxt
    End Function

    ''' <summary>
    ''' Returns the whole text of the file as one string and closes the reader. With no handler, an
    ''' open or read failure propagates to the caller.
    ''' </summary>
    Private Function readfile(ByVal filepath As String) As String
        Dim FileNo As Integer
        Dim fileContents As String
        FileNo = FreeFile()
        Dim fileReader As System.IO.StreamReader
        fileReader = System.IO.File.OpenText(filepath)
        fileContents = fileReader.ReadToEnd
        'Close object
        fileReader.Close()
        'Return the contents of text file
        Return fileContents
    End Function

End Module
