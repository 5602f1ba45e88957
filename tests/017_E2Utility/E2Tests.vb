
''' <summary>
''' Tests the encoding of panel settings into a byte image (clsE2) and the lower-level packing
''' routines (Decoder). Features opens a fresh recordset of panel type 10's layout from the Fixed2k
''' DSN for each caller. Values builds an in-memory gfid/index/value recordset to feed
''' create_compare. The image tests encode, validate and decode through clsE2. The last test fills a
''' panel_feature_structure by hand and calls e2_create and e2_decode on an unmanaged buffer.
''' </summary>
Public Class E2Tests
    ' Panel type 10's features, as the program reads them from the fixed database.
    Private Shared Function Features() As ADODB.Recordset
        Features = New ADODB.Recordset
        Features.Open("SELECT f.*, g.hide_history FROM Panel_Features f INNER JOIN [Global] g ON g.Global_Feature_ID = f.global_feature_id WHERE f.panel_type_rev_id = 10 ORDER BY f.global_feature_id DESC", "DSN=Fixed2k")
    End Function

    Private Shared Function Values(ByVal ParamArray rows()() As Object) As ADODB.Recordset
        Values = New ADODB.Recordset
        Values.Fields.Append("gfid", ADODB.DataTypeEnum.adInteger)
        Values.Fields.Append("index", ADODB.DataTypeEnum.adSmallInt)
        Values.Fields.Append("value", ADODB.DataTypeEnum.adVarChar, 32)
        Values.Open()
        For Each row In rows
            Values.AddNew(New Object() {"gfid", "index", "value"}, row)
        Next
        Values.MoveFirst()
    End Function

    ' Values are encoded into an image by the features' layout, validated, and decoded back.
    <Fact> Public Sub Image_EncodedValidatedAndDecoded()
        ' The image starts as 128 zero bytes.
        Dim e2 = New clsE2().Initialize_e2(clsE2.E2_Action.E2_INITIALIZE_WITH_ZEROS, 128, Nothing)
        ' A return of 0 means the values were encoded without error; the 0 in sixth place is the
        ' store_change value that the next test sets to 8.
        Assert.Equal(0S, e2.create_compare(Values({875, 1, "12A4"}, {100, 1, "FRONT DOOR"}), Features(), Nothing, 1, 0, 0, 0, ""))
        Dim zone = Features()
        zone.Find("global_feature_id=100")
        ' Feature 100 occupies 16 bytes from its e2_byte_start, so "FRONT DOOR" is stored padded
        ' with spaces to 16 characters.
        Assert.Equal("FRONT DOOR      ", Text.Encoding.ASCII.GetString(e2.e2_data, zone.Fields("e2_byte_start").Value, 16))
        Assert.Equal(0S, CShort(e2.Validate(875, Features(), "1234")))
        ' Feature 875 accepts the "A" in 12A4 but rejects "G", so Validate returns non-zero.
        Assert.NotEqual(0S, CShort(e2.Validate(875, Features(), "12G4")))
        Dim decoded = e2.decode(Features())
        ' ADO's Find searches forward from the current row, so the cursor is moved back to the
        ' first row before each Find.
        decoded.MoveFirst()
        decoded.Find("gfid=875")
        Assert.Equal("12A4", decoded.Fields("value").Value)
        decoded.MoveFirst()
        decoded.Find("gfid=100")
        Assert.Equal("FRONT DOOR      ", decoded.Fields("value").Value)
    End Sub

    ' A compare that keeps its changes for merging (bit 8 of store_change, no history flag) marks each change safe to merge.
    <Fact> Public Sub Compare_KeptForMerging_MarksChangesSafeToMerge()
        Dim e2 = New clsE2().Initialize_e2(clsE2.E2_Action.E2_INITIALIZE_WITH_ZEROS, 128, Nothing)
        Assert.Equal(0S, e2.create_compare(Values({875, 1, "12A4"}, {100, 1, "FRONT DOOR"}), Features(), Nothing, 1, 0, 8, 0, ""))
        Dim history = e2.CompareHistory
        ' The two changes sit at indexes 1 and 2, which gives a Length of 3.
        Assert.Equal(3, history.Length)
        ' -1S is how VB stores True in a Short.
        Assert.Equal(-1S, history(1).safe_to_merge)
        Assert.Equal(-1S, history(2).safe_to_merge)
    End Sub

    ' An image with no zero byte in its first 128 is blank (erased): decoding gives each feature's default.
    <Fact> Public Sub BlankImage_DecodesToDefaults()
        ' data(128) has indexes 0 to 128; the loop sets 1 to 128 to FF and leaves index 0 at zero.
        Dim data(128) As Byte
        For i = 1 To 128 : data(i) = &HFF : Next
        Dim e2 = New clsE2().Initialize_e2(clsE2.E2_Action.E2_INITIALIZE_WITH_DATA, 128, data)
        Dim decoded = e2.decode(Features())
        decoded.MoveFirst()
        decoded.Find("gfid=875")
        Assert.Equal("0000", decoded.Fields("value").Value)
    End Sub

    ' Bit fields and reversed binary nibbles are packed into the byte buffer and read back, keeping the bits around them.
    <Fact> Public Sub ByteBuffer_PackedAndReadBack()
        Dim image() As Byte = {0, &HFF, &HFF, &HFF}
        ' Decoder works on an IntPtr, so the image is copied into unmanaged memory and copied back
        ' after each call.
        Dim buffer = Runtime.InteropServices.Marshal.AllocHGlobal(4)
        Runtime.InteropServices.Marshal.Copy(image, 0, buffer, 4)
        Dim pf As Decoder.panel_feature_structure
        pf.Initialize()
        pf.global_feature_id = 1 : pf.repeat_count = 2 : pf.vb_type_length = -2 : pf.vb_offset = 2
        pf.e2_nibble_start = 2 : pf.e2_bit_start = 1 : pf.e2_bit_length = 3 : pf.bit_offset = 32767 : pf.value_max = -1
        Dim history(2) As clsHistory.HistoryProps, errors(2) As Decoder.e2_error_structure, diff As Short
        Assert.Equal(0S, Decoder.e2_create(buffer, 4, IntPtr.Zero, 0, history, 1, diff, pf, New Short() {0, 5, 2}, 4, errors, 1))
        Runtime.InteropServices.Marshal.Copy(buffer, image, 0, 4)
        ' The two 3-bit values 5 (101) and 2 (010) fill byte 1 from the top, and its lowest two
        ' bits keep their original 11, giving 10101011.
        Assert.Equal(&B10101011, CInt(image(1)))
        pf.e2_bit_length = 0 : pf.e2_nibble_start = 3 : pf.e2_nibble_length = 3 : pf.e2_nibble_binary = 1 : pf.e2_nibble_reverse = 1 : pf.e2_nibble_mask = 15 : pf.repeat_count = 1
        Assert.Equal(0S, Decoder.e2_create(buffer, 4, IntPtr.Zero, 0, history, 1, diff, pf, New Short() {0, &H123}, 2, errors, 1))
        Runtime.InteropServices.Marshal.Copy(buffer, image, 0, 4)
        ' The three nibbles of &H123 are written in reverse order (3, 2, 1): byte 2 becomes &H32,
        ' and byte 3 keeps its low F, giving &H1F.
        Assert.Equal(&H32, CInt(image(2)))
        Assert.Equal(&H1F, CInt(image(3)))
        Dim back(1) As Short
        Assert.Equal(0S, Decoder.e2_decode(buffer, 4, pf, back, 2, errors))
        ' Decoding reads the reversed nibbles back as the original &H123.
        Assert.Equal(&H123S, back(1))
        Runtime.InteropServices.Marshal.FreeHGlobal(buffer)
    End Sub
End Class
