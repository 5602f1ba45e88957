Option Strict Off
Option Explicit On


''' <summary>
''' The Decode32.dll routines, in managed code. A feature (panel_feature_structure, from Panel_Features)
''' occupies, for each repeat r (0-based), a field of the image:
''' - it starts at nibble e2_nibble_start + r * nibble_offset; nibble k is in byte (k + 1) \ 2 of the
'''   image buffer, the upper half when k is odd (so e2_byte_start b with e2_nibble_upper 1 starts at the
'''   upper nibble of byte b, with 0 at its lower nibble);
''' - with e2_bit_length > 0 it is that many bits from bit e2_bit_start + r * bit_offset (bit 0 = least
'''   significant) of the start byte onwards, a binary number;
''' - else with e2_nibble_length > 0 it is that many nibbles, each masked by e2_nibble_mask: a binary
'''   number, most significant nibble first (last with e2_nibble_reverse 1) when e2_nibble_binary is 1,
'''   else one character per nibble, the nibble indexing conversion_map (default the hex digits);
''' - else it is vb_offset bytes: characters (a byte indexing conversion_map, default the character
'''   code) for a text feature, a little-endian number for vb_type_length -2 or -4.
''' An offset of 0 or none (32767) lays the repeats end to end. A number, a digit or a byte is valid
''' between value_min and value_max (when value_max is set). The VB buffer passed as vb_begin holds the
''' repeats from its element 1: Short() for vb_type_length -2, Integer() for -4, else Byte() with
''' vb_type_length characters a repeat; vb_len is its length in bytes.
''' </summary>
Partial Public Module Decoder
    Private Const NO_OFFSET As Short = 32767
    Private Const HEX_DIGITS As String = "0123456789ABCDEF"

    Public Function e2_getdefault(ByRef panel_feature_struct As panel_feature_structure, ByVal vb_begin As Object, ByVal vb_len As Short, ByVal error_checking As Short) As Short
        Dim r As Integer
        For r = 1 To RepeatsIn(panel_feature_struct, vb_begin, vb_len)
            PutVbValue(panel_feature_struct, vb_begin, r, DefaultText(panel_feature_struct))
        Next
        e2_getdefault = 0
    End Function

    Public Function e2_decode(ByVal E2 As IntPtr, ByVal e2_length As Integer, ByRef panel_feature_struct As panel_feature_structure, ByVal vb_begin As Object, ByVal vb_len As Short, ByRef e2_error() As e2_error_structure) As Short
        Dim image() As Byte = ImageBytes(E2, e2_length)
        Dim r As Integer, value As String = ""
        For r = 1 To RepeatsIn(panel_feature_struct, vb_begin, vb_len)
            e2_decode = ReadField(panel_feature_struct, image, r - 1, value)
            If e2_decode <> 0 Then
                e2_error(r).glf_id = panel_feature_struct.global_feature_id
                e2_error(r).repeat = r
                e2_error(r).error_code = e2_decode
                Exit Function
            End If
            PutVbValue(panel_feature_struct, vb_begin, r, value)
        Next
    End Function

    Public Function e2_validate(ByRef panel_feature_struct As panel_feature_structure, ByVal vb_begin As Object, ByVal vb_len As Short) As Short
        Dim r As Integer
        For r = 1 To RepeatsIn(panel_feature_struct, vb_begin, vb_len)
            If Not ValidText(panel_feature_struct, VbValue(panel_feature_struct, vb_begin, r)) Then Return ERR_E2VAL_INVALID
        Next
        e2_validate = 0
    End Function

    ''' <summary>
    ''' Writes the buffer's values (the defaults when there is no buffer) into the image, then lists in
    ''' history_array(1..diff) the repeats whose value differs from the old image's.
    ''' </summary>
    Public Function e2_create(ByVal E2 As IntPtr, ByVal e2_length As Integer, ByVal old_e2 As IntPtr, ByVal old_e2_length As Integer, ByRef history_array() As clsHistory.HistoryProps, ByVal compare As Short, ByRef diff As Short, ByRef panel_feature_struct As panel_feature_structure, ByVal vb_begin As Object, ByVal vb_len As Short, ByRef e2_error() As e2_error_structure, ByVal error_checking As Short) As Short
        Dim image() As Byte = ImageBytes(E2, e2_length)
        Dim r As Integer, value As String
        For r = 1 To panel_feature_struct.repeat_count
            If vb_begin Is Nothing Or vb_len = 0 Then
                value = DefaultText(panel_feature_struct)
            Else
                value = VbValue(panel_feature_struct, vb_begin, r)
            End If
            If error_checking <> 0 And Not ValidText(panel_feature_struct, value) Then
                e2_error(r).glf_id = panel_feature_struct.global_feature_id
                e2_error(r).repeat = r
                e2_error(r).error_code = ERR_E2VAL_INVALID
                Return ERR_E2VAL_INVALID
            End If
            e2_create = WriteField(panel_feature_struct, image, r - 1, value)
            If e2_create <> 0 Then Exit Function
        Next
        Marshal.Copy(image, 0, E2, e2_length)
        diff = 0
        If old_e2 <> IntPtr.Zero Then e2_create = e2_compare(E2, e2_length, old_e2, old_e2_length, history_array, diff, panel_feature_struct, e2_error, error_checking)
    End Function

    Public Function e2_compare(ByVal E2 As IntPtr, ByVal e2_length As Integer, ByVal old_e2 As IntPtr, ByVal old_e2_length As Integer, ByRef history_array() As clsHistory.HistoryProps, ByRef diff As Short, ByRef panel_feature_struct As panel_feature_structure, ByRef e2_error() As e2_error_structure, ByVal error_checking As Short) As Short
        Dim image() As Byte = ImageBytes(E2, e2_length), old_image() As Byte = ImageBytes(old_e2, old_e2_length)
        Dim r As Integer, value As String = "", old_value As String = ""
        diff = 0
        For r = 1 To panel_feature_struct.repeat_count
            e2_compare = ReadField(panel_feature_struct, image, r - 1, value)
            If e2_compare <> 0 Then Exit Function
            If ReadField(panel_feature_struct, old_image, r - 1, old_value) <> 0 Then Return ERR_E2VAL2_INVALID
            If value <> old_value Then
                diff = diff + 1
                history_array(diff).global_feature_id = panel_feature_struct.global_feature_id
                history_array(diff).repeat = r
                history_array(diff).old_value = old_value
                history_array(diff).new_value = value
            End If
        Next
    End Function

    ''' <summary>
    ''' Display order of a feature's repeats: repeat_string lists one display index for each repeat,
    ''' separated by commas or semicolons; any other string keeps the repeats in their own order.
    ''' Fills RepeatStruct(1..repeats) and returns repeats (-1 for a negative count).
    ''' </summary>
    Public Function CorrectDisplay(ByVal repeat_string As String, ByVal repeats As Short, ByRef RepeatStruct() As DisplayRec) As Short
        Dim parts() As String = Split(repeat_string, ",")
        Dim r As Integer
        If repeats < 0 Then Return -1
        If InStr(repeat_string, ";") > 0 Then parts = Split(repeat_string, ";")
        For r = 1 To repeats
            RepeatStruct(r).Index = r
            RepeatStruct(r).DisplayIndex = If(UBound(parts) + 1 = repeats, CInt(Val(parts(r - 1))), r)
            RepeatStruct(r).XtraIndex = 0
        Next
        CorrectDisplay = repeats
    End Function

    Private Function ImageBytes(ByVal E2 As IntPtr, ByVal e2_length As Integer) As Byte()
        Dim image(e2_length - 1) As Byte
        Marshal.Copy(E2, image, 0, e2_length)
        ImageBytes = image
    End Function

    Private Function CString(ByVal bytes() As Byte) As String
        Dim n As Integer = Array.IndexOf(bytes, CByte(0))
        If n < 0 Then n = bytes.Length
        CString = System.Text.Encoding.ASCII.GetString(bytes, 0, n)
    End Function

    Private Function DefaultText(ByRef pf As panel_feature_structure) As String
        DefaultText = CString(pf.default_value)
    End Function

    Private Function CharMap(ByRef pf As panel_feature_structure, ByVal fallback As String) As String
        CharMap = CString(pf.conversion_map)
        If CharMap = "" Then CharMap = fallback
    End Function

    ' Repeats held by a VB buffer of vb_len bytes; a single value is one repeat.
    Private Function RepeatsIn(ByRef pf As panel_feature_structure, ByVal vb_begin As Object, ByVal vb_len As Short) As Integer
        RepeatsIn = If(TypeOf vb_begin Is Array, vb_len \ Math.Max(1, CInt(pf.vb_offset)), 1)
    End Function

    Private Function VbValue(ByRef pf As panel_feature_structure, ByVal vb_begin As Object, ByVal r As Integer) As String
        If TypeOf vb_begin Is Byte() Then
            Dim width As Integer = pf.vb_offset
            VbValue = System.Text.Encoding.GetEncoding(28591).GetString(CType(vb_begin, Byte()), 1 + (r - 1) * width, width)
        ElseIf TypeOf vb_begin Is Array Then
            VbValue = CStr(CType(vb_begin, Array).GetValue(r))
        Else
            VbValue = CStr(vb_begin)
        End If
    End Function

    Private Sub PutVbValue(ByRef pf As panel_feature_structure, ByVal vb_begin As Object, ByVal r As Integer, ByVal value As String)
        Dim j As Integer
        If TypeOf vb_begin Is Byte() Then
            For j = 1 To pf.vb_offset
                CType(vb_begin, Byte())((r - 1) * pf.vb_offset + j) = CByte(Asc(Mid(value & Space(pf.vb_offset), j, 1)) And &HFF)
            Next
        ElseIf TypeOf vb_begin Is Short() Then
            CType(vb_begin, Short())(r) = CShort(Val(value))
        Else
            CType(vb_begin, Integer())(r) = CInt(Val(value))
        End If
    End Sub

    Private Function InRange(ByRef pf As panel_feature_structure, ByVal unit As Long) As Boolean
        InRange = pf.value_max < 0 Or pf.value_max < pf.value_min Or (unit >= pf.value_min And unit <= pf.value_max)
    End Function

    Private Function IsNumber(ByRef pf As panel_feature_structure) As Boolean
        IsNumber = pf.e2_bit_length > 0 Or (pf.e2_nibble_length > 0 And pf.e2_nibble_binary <> 0) Or (pf.e2_nibble_length <= 0 And pf.vb_type_length < 0)
    End Function

    ' A value can be stored when it is a number in range, or each of its characters is in the map
    ' with a code in range.
    Private Function ValidText(ByRef pf As panel_feature_structure, ByVal value As String) As Boolean
        Dim c As Char, map As String
        If IsNumber(pf) Then Return IsNumeric(value) AndAlso InRange(pf, CLng(Val(value)))
        If pf.e2_nibble_length > 0 Then
            map = CharMap(pf, HEX_DIGITS)
            value = value.Trim()
        Else
            map = CharMap(pf, "")
        End If
        For Each c In value
            If map = "" Then
                If Not InRange(pf, AscW(c)) Then Return False
            ElseIf map.IndexOf(c) < 0 OrElse Not InRange(pf, map.IndexOf(c)) Then
                Return False
            End If
        Next
        ValidText = True
    End Function

    ' The field's start nibble and, for bit fields, start bit, of repeat r (0-based).
    Private Sub FieldStart(ByRef pf As panel_feature_structure, ByVal r As Integer, ByRef nibble As Integer, ByRef bit As Integer)
        Dim stepNibbles As Integer = pf.nibble_offset
        Dim stepBits As Integer = pf.bit_offset
        If pf.e2_bit_length > 0 Then
            If stepBits = 0 Or stepBits = NO_OFFSET Then stepBits = pf.e2_bit_length
            If stepNibbles = NO_OFFSET Then stepNibbles = 0
        ElseIf stepNibbles = 0 Or stepNibbles = NO_OFFSET Then
            stepNibbles = If(pf.e2_nibble_length > 0, pf.e2_nibble_length, 2 * pf.vb_offset)
        End If
        nibble = pf.e2_nibble_start + r * stepNibbles
        bit = pf.e2_bit_start + r * stepBits
    End Sub

    Private Function NibbleByte(ByVal k As Integer) As Integer
        NibbleByte = (k + 1) \ 2
    End Function

    Private Function NibbleShift(ByVal k As Integer) As Integer
        NibbleShift = If(k Mod 2 <> 0, 4, 0)
    End Function

    Private Function NibbleMask(ByRef pf As panel_feature_structure) As Integer
        NibbleMask = If(pf.e2_nibble_mask < 0, &HF, pf.e2_nibble_mask And &HF)
    End Function

    ''' <summary>
    ''' Reads repeat r of the feature from the image as text; returns 0, -1 when the field lies outside
    ''' the image, or ERR_E2VAL_INVALID when the stored value is out of range.
    ''' </summary>
    Private Function ReadField(ByRef pf As panel_feature_structure, ByVal image() As Byte, ByVal r As Integer, ByRef value As String) As Short
        Dim nibble, bit, i, unit As Integer
        Dim number As Long
        Dim map As String
        FieldStart(pf, r, nibble, bit)
        value = ""
        If pf.e2_bit_length > 0 Then
            For i = pf.e2_bit_length - 1 To 0 Step -1
                unit = NibbleByte(nibble) + (bit + i) \ 8
                If unit < 0 Or unit >= image.Length Then Return -1
                number = number * 2 + ((image(unit) >> ((bit + i) Mod 8)) And 1)
            Next
            value = CStr(number)
            If Not InRange(pf, number) Then Return ERR_E2VAL_INVALID
        ElseIf pf.e2_nibble_length > 0 Then
            map = CharMap(pf, HEX_DIGITS)
            For i = 0 To pf.e2_nibble_length - 1
                If NibbleByte(nibble + i) < 0 Or NibbleByte(nibble + i) >= image.Length Then Return -1
                unit = (image(NibbleByte(nibble + i)) >> NibbleShift(nibble + i)) And NibbleMask(pf)
                If Not InRange(pf, unit) And pf.e2_nibble_binary = 0 Then Return ERR_E2VAL_INVALID
                If pf.e2_nibble_binary <> 0 Then
                    If pf.e2_nibble_reverse <> 0 Then number = number + unit * (16 ^ i) Else number = number * 16 + unit
                ElseIf pf.e2_nibble_reverse <> 0 Then
                    value = If(unit < map.Length, map.Chars(unit), " ") & value
                Else
                    value = value & If(unit < map.Length, map.Chars(unit), " ")
                End If
            Next
            If pf.e2_nibble_binary <> 0 Then
                value = CStr(number)
                If Not InRange(pf, number) Then Return ERR_E2VAL_INVALID
            End If
        Else
            unit = NibbleByte(nibble)
            If unit < 0 Or unit + pf.vb_offset > image.Length Then Return -1
            If pf.vb_type_length < 0 Then
                For i = pf.vb_offset - 1 To 0 Step -1
                    number = number * 256 + image(unit + i)
                Next
                If pf.vb_type_length = -2 Then number = CShort(If(number > 32767, number - 65536, number))
                If pf.vb_type_length = -4 Then number = CInt(If(number > Integer.MaxValue, number - 4294967296L, number))
                value = CStr(number)
                If Not InRange(pf, number) Then Return ERR_E2VAL_INVALID
            Else
                map = CharMap(pf, "")
                For i = 0 To pf.vb_offset - 1
                    If Not InRange(pf, image(unit + i)) Then Return ERR_E2VAL_INVALID
                    If map = "" Then
                        value = value & ChrW(image(unit + i))
                    Else
                        value = value & If(image(unit + i) < map.Length, map.Chars(image(unit + i)), " ")
                    End If
                Next
            End If
        End If
        ReadField = 0
    End Function

    ''' <summary>
    ''' Writes the text value into repeat r of the feature in the image; returns 0, or -1 when the field
    ''' lies outside the image. Bits of a nibble outside e2_nibble_mask are kept.
    ''' </summary>
    Private Function WriteField(ByRef pf As panel_feature_structure, ByRef image() As Byte, ByVal r As Integer, ByVal value As String) As Short
        Dim nibble, bit, i, unit, code As Integer
        Dim number As Long
        Dim map As String
        FieldStart(pf, r, nibble, bit)
        If IsNumber(pf) Then number = CLng(Val(value))
        If pf.e2_bit_length > 0 Then
            For i = 0 To pf.e2_bit_length - 1
                unit = NibbleByte(nibble) + (bit + i) \ 8
                If unit < 0 Or unit >= image.Length Then Return -1
                image(unit) = (image(unit) And Not (1 << ((bit + i) Mod 8))) Or (((number >> i) And 1) << ((bit + i) Mod 8))
            Next
        ElseIf pf.e2_nibble_length > 0 Then
            map = CharMap(pf, HEX_DIGITS)
            If pf.e2_nibble_binary = 0 Then value = Right(Space(pf.e2_nibble_length) & Trim(value), pf.e2_nibble_length)
            For i = 0 To pf.e2_nibble_length - 1
                unit = NibbleByte(nibble + i)
                If unit < 0 Or unit >= image.Length Then Return -1
                If pf.e2_nibble_binary <> 0 Then
                    code = (number >> (4 * If(pf.e2_nibble_reverse <> 0, i, pf.e2_nibble_length - 1 - i))) And &HF
                Else
                    code = map.IndexOf(value.Chars(If(pf.e2_nibble_reverse <> 0, pf.e2_nibble_length - 1 - i, i)))
                    If code < 0 Then code = Math.Max(0, CInt(pf.conversion_space))
                End If
                image(unit) = (image(unit) And Not (NibbleMask(pf) << NibbleShift(nibble + i))) Or ((code And NibbleMask(pf)) << NibbleShift(nibble + i))
            Next
        Else
            unit = NibbleByte(nibble)
            If unit < 0 Or unit + pf.vb_offset > image.Length Then Return -1
            map = CharMap(pf, "")
            value = Left(value & Space(pf.vb_offset), pf.vb_offset)
            For i = 0 To pf.vb_offset - 1
                If pf.vb_type_length < 0 Then
                    code = (number >> (8 * i)) And &HFF
                ElseIf map = "" Then
                    code = AscW(value.Chars(i)) And &HFF
                Else
                    code = map.IndexOf(value.Chars(i))
                    If code < 0 Then code = Math.Max(0, CInt(pf.conversion_space))
                End If
                image(unit + i) = code
            Next
        End If
        WriteField = 0
    End Function
End Module
