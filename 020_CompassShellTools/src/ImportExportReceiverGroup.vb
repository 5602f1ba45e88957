' Builds and reads the byte messages used to export and import receiver groups, and holds the
' byte-array, compression and trace-logging helpers that go with them. ExportReceiverGroup loads
' one group through DBStation and writes a buffer from index 1 as 2-byte length fields, each
' followed by its data: first the marshalled structure image, then the group name, the phone
' number and an optional secondary phone. The import functions walk such a buffer with
' ReadLengthField and DxBAMidStr, check the phone number through DBStation and then add the group.
' compress and decompress wrap the external compression routines, passing buffers from element 1
' so that index 0 is never part of the data. array_length supplies UBound to most of these steps.
' The two log routines share one lazily created trace object.
Option Strict Off
Imports Microsoft.VisualBasic.Compatibility

Imports Stamina
Imports System.Runtime.InteropServices

Module ImportExportReceiverGroup

    ''' <summary>
    ''' Used by compress and decompress to turn element 1 of a byte array into the integer address
    ''' handed to EtCompress32 and EtUnCompress32.
    ''' </summary>
    Declare Function VarSegPtr Lib "Muscle.vbx" (ByRef Varbl As Byte) As Integer

    ''' <summary>
    ''' compress calls this with a CompSpeed of 3 and treats the results 0 through -4 as failures;
    ''' any other result is taken as the compressed byte count.
    ''' </summary>
    Public Declare Function EtCompress32 Lib "COMPPL32.DLL" _
                           Alias "EtCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, _
                           ByVal DestPtr As Integer, ByVal DestLen As Integer, _
                           ByVal CompSpeed As Short) As Integer

    ''' <summary>
    ''' decompress treats any result other than 0 through -4 as the number of bytes written to the
    ''' destination.
    ''' </summary>
    Public Declare Function EtUnCompress32 Lib "COMPPL32.DLL" Alias "EtUnCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer) As Integer
    Public Declare Function varPTR Lib "COMPPL32.DLL" Alias "VarPtr" (ByRef Variable As Object) As Integer
    Public Declare Function varSEG Lib "COMPPL32.DLL" Alias "VarSeg" (ByRef Variable As Object) As Integer


    Public Const LEN_LONG_DATA_TYPE As Short = 4 '       Length of long Integer data type
    ''' <summary>
    ''' ReadLengthField uses this width, so a length field needs both StartPos and StartPos + 1
    ''' inside the array.
    ''' </summary>
    Public Const LEN_INT_DATA_TYPE As Short = 2 '        Length of integer data type

    '   =========================================================================================
    '   NOTES: replacecment functions for Byte Array Calls, of form DxBAPutI(sMsg, K, Program)
    '   This function call's Strings (collections of characters) to insert into Byte Arrays
    '   rather than following a defined Instruction Format used to insert the CommandByte in
    '   byte array buffer.
    '   =========================================================================================
    Private mobjDBStation As DBPanelServerDNET.DBStation

    Public Const SHELL_TRACE_LOG As Short = 0
    Public Const USER_INTERACTION_TRACE_LOG As Short = 7
    ''' <summary>
    ''' Shared by LogTraceInfo and LogTraceError. It is created on first use and reset to Nothing
    ''' after any failure, so the next call builds a fresh instance.
    ''' </summary>
    Public objTrace As TracesLib.Diagnose

    ''' <summary>
    ''' populate_receiver_group_structure hands it a Dx32Type giving the element range and fill
    ''' options before it writes characters over that range.
    ''' </summary>
    Public Declare Function DxArrayFill Lib "Stamin32" (ByRef Ary() As Byte, ByRef Options As Stamina.Dx32Type) As Integer
    ''' <summary>
    ''' ExportReceiverGroup calls it only when str_msg is not empty.
    ''' </summary>
    Public Declare Function DxStrToArray Lib "Stamin32" (ByVal Lin As String, ByRef Ary() As Byte) As Integer
    Public Declare Function DxBACvi Lib "Stamin32" (ByRef Ary As Byte) As Integer

    ' ---------------------------------------------------------------------------------
    '   SUROUTINE NAME: DxBAPutL
    '
    '      DESCRIPTION:  Inserts type Long Integer into Byte Array Element, and preserves
    '                    the value if greater than ByteArray Max value
    '
    '   INPUT PARAMETERS: ByteArrayElement = BA element into which data value put
    '                     Index = pointer within BA Element value placed
    '                     LongIntegerVar = Long Integer value (up to 32767)
    '        OUTPUT PARAMETERS: None
    '              RETURNS: None
    '   PRECONDITIONS: None
    '    POSTCONDITIONS: None
    '     CALLS TO SUBROUTINES: None
    ' ---------------------------------------------------------------------------------

    ' ---------------------------------------------------------------------------------
    '   NOTES: see E2_FUNCTIONS.doc
    ' ---------------------------------------------------------------------------------

    Public Declare Sub DxBAPutL Lib "Stamin32" (ByRef Ary As Byte, ByVal LongInt As Long)

    ' ---------------------------------------------------------------------------------
    '   FUNCTION NAME: ExportReceiverGroup
    '
    '      DESCRIPTION:   Export Receiver Group. This code is copied from ImportExporrt_ToolsPlus.frm
    '                     with few enhancment for Secondary Phone Number
    '
    '   INPUT PARAMETERS: 1) ReceiverGroupID
    '
    '        OUTPUT PARAMETERS: None
    '              RETURNS: bytearray
    '   PRECONDITIONS: None
    '    POSTCONDITIONS: None
    '     CALLS TO SUBROUTINES: DBPaneServer: ExportReceiverGroup

    '   NOTES: None
    ' ---------------------------------------------------------------------------------
    Function ExportReceiverGroup(ByRef ReceiverGroupId As Integer) As Byte()
        ' Errors from the database call or the field reads jump to ErrorHandler, which shows
        ' Err.Description.
        On Error GoTo ErrorHandler

        Dim RecordSet As New ADODB.Recordset
        Dim ReceiverGroup As ReceiverPhone_Structure_With_Secondary
        Dim ReceiverGroupBuffer As ReceiverPhone_Structure_Buffer
        Dim R_Export As ReceiverPhone_Export_Import_Structure
        R_Export.Initialize()

        ' A new DBStation is created on each call and stored in the module field, replacing any
        ' earlier one.
        mobjDBStation = New DBPanelServerDNET.DBStation()

        RecordSet = mobjDBStation.ExportReceiverGroup(ReceiverGroupId)

        ' A Nothing recordset skips the field copy and jumps straight to the error handler.
        If Not RecordSet Is Nothing Then

            ReceiverGroup.Receiver_CS_Phone_ID = ReceiverGroupId
            ReceiverGroup.Receiver_Group = RecordSet.Fields("Receiver_Group").Value
            ReceiverGroup.CS_Phone = RecordSet.Fields("CS_Phone").Value
            ' When Secondary_phone is DB null, CS_Phone_Sec keeps its default, and the secondary
            ' block further down is left out.
            If Not IsDBNull(RecordSet.Fields("Secondary_phone").Value) Then
                ReceiverGroup.CS_Phone_Sec = RecordSet.Fields("Secondary_phone").Value
            End If
        Else
            GoTo ErrorHandler
        End If
        ReceiverGroupBuffer.Initialize()

        Dim sMsg As Byte()
        Dim str_msg As String
        Dim objUTF8 As New System.Text.UTF8Encoding
        Dim OK As Boolean
        Dim retansic As Short
        Dim sline As Byte()
        Dim server_info_sline As Byte()
        Dim sStructData As Byte()

        ' str_msg is empty at this point, so retansic is set to 0 and sline is not filled.
        If (ReceiverGroup.Receiver_Group <> "") Then
            If (str_msg = "") Then
                retansic = 0
            Else
                ReDim sline(Len(str_msg))
                OK = DxStrToArray(str_msg, sline)
                retansic = UBound(sline)
            End If

            ' The structure image has the length of its marshalled layout (see StructToByte), and
            ' it becomes the first field of the message.
            sStructData = StructToByte(ReceiverGroup)
        End If
        ' Allocates indexes 0..5000, all zero. Index 0 is never written and the layout starts at K
        ' = 1. The zeros that stay in place supply the high byte of every length field.
        ReDim Preserve sMsg(5000)

        Dim sKey As String
        Dim USER_CONNECTED As Short
        Dim sData As Byte()
        Dim utfdata As Byte()
        Dim K As Integer = 1

        ' array_length gives UBound, so adding 1 yields the byte count. For a 40-byte image, bytes
        ' 1 and 2 hold 40 and 0, the image fills bytes 3..42, and K becomes 43.
        USER_CONNECTED = array_length(sStructData) + 1
        DxBAPutI(sMsg, K, USER_CONNECTED)
        ' Len of a Short is 2, so two bytes are reserved although DxBAPutI writes only the first.
        ' The result is a little-endian 16-bit length that ReadLengthField reads back. Lengths
        ' above 255 overflow CByte inside DxBAPutI.
        K = K + Len(USER_CONNECTED)
        DxBAPutMid(sMsg, sStructData, K)
        K += USER_CONNECTED

        ' The next two fields follow the same pattern of a length and its data. The import
        ' functions read their length slots as the version and company-number fields.
        USER_CONNECTED = array_length(sline)
        DxBAPutI(sMsg, K, USER_CONNECTED)
        K = K + Len(USER_CONNECTED)
        DxBAPutMid(sMsg, server_info_sline, K)
        K += USER_CONNECTED

        'Workstation name
        USER_CONNECTED = array_length(server_info_sline)
        DxBAPutI(sMsg, K, USER_CONNECTED)
        K = K + Len(USER_CONNECTED)
        DxBAPutMid(sMsg, server_info_sline, K)
        K += USER_CONNECTED

        ' Text fields are measured and written as UTF-8, which matches the decoding in
        ' ImportReceiverGroup_With_Sec.
        sKey = Trim(ReceiverGroup.Receiver_Group)
        ' K advances by the UTF-8 byte count of the text.
        USER_CONNECTED = objUTF8.GetByteCount(sKey)
        DxBAPutI(sMsg, K, USER_CONNECTED)
        K = K + Len(USER_CONNECTED)
        utfdata = objUTF8.GetBytes(sKey)
        DxBAPutMid(sMsg, utfdata, K)
        K += USER_CONNECTED

        ' Example: with field data ending at K = P, the name "AB" puts 2,0 at P..P+1 and the text
        ' at P+2..P+3. The phone "555" then puts 3,0 at P+4..P+5 and its digits at P+6..P+8,
        ' leaving K = P+9.
        sKey = Trim(ReceiverGroup.CS_Phone)
        USER_CONNECTED = objUTF8.GetByteCount(sKey)
        DxBAPutI(sMsg, K, USER_CONNECTED)
        K = K + Len(USER_CONNECTED)
        sData = objUTF8.GetBytes(sKey)
        DxBAPutMid(sMsg, sData, K)
        K += USER_CONNECTED
        ' The secondary phone is written only when present. The reader finds it by checking
        ' whether any bytes remain after the primary phone.
        If ReceiverGroup.CS_Phone_Sec <> "" Then
            sKey = Trim(ReceiverGroup.CS_Phone_Sec)
            USER_CONNECTED = objUTF8.GetByteCount(sKey)
            DxBAPutI(sMsg, K, USER_CONNECTED)
            K = K + Len(USER_CONNECTED)
            utfdata = objUTF8.GetBytes(sKey)
            DxBAPutMid(sMsg, utfdata, K)
            K += USER_CONNECTED
        End If
        ' K points one past the last byte written, so UBound becomes K - 1. In the example above,
        ' sMsg is cut to UBound P+8.
        ReDim Preserve sMsg(K - 1)

        ExportReceiverGroup = VB6.CopyArray(sMsg)
ExitFunction:
        Exit Function


' The error is reported in a message box and not raised, so callers get no exception from this
' function.
ErrorHandler:
        MsgBox(Err.Description)
        Resume ExitFunction
    End Function
    ' ---------------------------------------------------------------------------------
    '   FUNCTION NAME: StructToByte
    '
    '      DESCRIPTION:   Changes Strucutre to byte Array
    '
    '   INPUT PARAMETERS: structure to be converted
    '
    '        OUTPUT PARAMETERS: None
    '              RETURNS: bytearray
    '   PRECONDITIONS: None
    '    POSTCONDITIONS: None
    '     CALLS TO SUBROUTINES: none

    '   NOTES: None
    ' ---------------------------------------------------------------------------------
    Private Function StructToByte(ByVal Struct As Object) As Byte()
        Dim MyArray() As Byte
        ' Marshal.SizeOf gives the size of the unmanaged layout, so the image length follows the
        ' structure's marshalling declarations and not its managed field sizes.
        Dim Size As Integer = Marshal.SizeOf(Struct)
        Dim Ptr As IntPtr = Marshal.AllocHGlobal(Size)
        ' copy the class to unmanaged memory, and then into the byte array
        Marshal.StructureToPtr(Struct, Ptr, False)
        ReDim MyArray(Size - 1)
        ' The unmanaged block is copied into a 0-based array of exactly Size bytes. The block is
        ' then freed below, so nothing stays allocated after a normal return.
        Marshal.Copy(Ptr, MyArray, 0, Size)
        ' release the unmanaged memory
        Marshal.FreeHGlobal(Ptr)
        StructToByte = MyArray

    End Function

    ''' <summary>
    ''' Reads the 2-byte length field at StartPos. Each import step calls it before it advances
    ''' StartPos by 2.
    ''' </summary>
    Private Function ReadLengthField(ByRef import_Array() As Byte, ByVal StartPos As Integer) As Integer
        ' A missing array, or a field that would run past UBound, raises error 9, the code VB uses
        ' for an out-of-range subscript. The import handlers then send it to their Case Else
        ' branch.
        If import_Array Is Nothing OrElse StartPos < LBound(import_Array) OrElse StartPos + LEN_INT_DATA_TYPE - 1 > UBound(import_Array) Then
            Err.Raise(9)
        End If
        ' The 2-byte little-endian length, read in managed code (Stamin32's DxBACvi is not there under Mono).
        Return BitConverter.ToInt16(import_Array, StartPos)
    End Function
    ' ---------------------------------------------------------------------------------
    '   FUNCTION NAME: ImportReceiverGroup
    '
    '      DESCRIPTION:   Imports Receiver Group  This Function is not Used right now.
    '                     never Called
    '
    '
    '   INPUT PARAMETERS: Byval Import_array as bytearray
    '
    '        OUTPUT PARAMETERS: When import is completed DBPanelSever.ImportReceiverGroup()
    '              RETURNS: Receiver_Group
    '   PRECONDITIONS: Assumes that data is good self validated data
    '     CALLS TO SUBROUTINES: DBPanelServer.Importreceiver_Group()

    '   NOTES: None
    ' ---------------------------------------------------------------------------------
    '
    Function ImportReceiverGroup(ByRef import_Array() As Byte) As ReceiverPhone_Structure
        ' All failure paths go through ErrorHandler. Only the success path assigns the return
        ' value, so every failure returns a default ReceiverPhone_Structure.
        On Error GoTo ErrorHandler
        Dim R_export As ReceiverPhone_Export_Import_Structure
        R_export.Initialize()
        Dim RByteBuffer As ReceiverPhone_Structure_Buffer
        RByteBuffer.Initialize()

        Dim ReceiverGroup As ReceiverPhone_Structure
        Dim sData As Byte()
        Dim StartPos As Integer
        Dim SizeOfData As Short
        ' Parsing starts at index 1, the same position at which ExportReceiverGroup starts
        ' writing.
        StartPos = 1
        'comments
        SizeOfData = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2
        ReDim sData(SizeOfData)
        ' The first block, such as a structure image, is read into sData and then stepped over.
        ' Its only use is the 4-byte size check below.
        sData = DxBAMidStr(import_Array, StartPos, SizeOfData)
        StartPos = StartPos + SizeOfData
        ' A first block of exactly 4 bytes produces localized message 97 and only informs the
        ' user. Parsing continues either way.
        If SizeOfData = 4 Then
            MsgBox(I18N(97, "Importing From Account Created On Compass 16"))
        End If

        Dim Receiver_Group_Version As Short
        ' The version, company-number and unit-id slots are read as bare 2-byte values with no
        ' data after them. StartPos only moves past each slot.
        Receiver_Group_Version = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2
        'company number
        SizeOfData = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2

        'unit id
        SizeOfData = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2

        'workstation name
        SizeOfData = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2
        Dim sKey As String

        ' This reader decodes the text as UTF-16 (Encoding.Unicode) and reads one more empty slot
        ' before the name than ImportReceiverGroup_With_Sec does.
        sKey = Trim(System.Text.Encoding.Unicode.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

        'left shorten test
        Dim lefts As Short
        lefts = Len(LTrim(sKey))
        ' lefts is SizeOfData minus the character count of the trimmed text, or 0 when the two are
        ' equal. StartPos moves by that amount before the same number of bytes is read again.
        lefts = IIf(lefts = SizeOfData, 0, SizeOfData - lefts)
        StartPos = StartPos + lefts
        sKey = Trim(System.Text.Encoding.Unicode.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

        ReceiverGroup.Receiver_Group = RTrim(sKey)

        ' The next field starts SizeOfData bytes after the re-read position.
        StartPos = StartPos + SizeOfData
        SizeOfData = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2
        sKey = Trim(System.Text.Encoding.Unicode.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

        'left shorten test
        lefts = Len(LTrim(sKey))
        lefts = IIf(lefts = SizeOfData, 0, SizeOfData - lefts)
        StartPos = StartPos + lefts
        sKey = Trim(System.Text.Encoding.Unicode.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

        ReceiverGroup.CS_Phone = RTrim(sKey)

        StartPos = StartPos + SizeOfData

        ' A missing name or primary phone raises 44's sibling code 45, which the handler reports
        ' as an invalid file.
        If ReceiverGroup.CS_Phone = "" Or ReceiverGroup.Receiver_Group = "" Then
            Error 45
        End If

        mobjDBStation = New DBPanelServerDNET.DBStation()
        Dim ReturnValue As Integer
        ' Receiver_CS_Phone_ID is not read from the input, so the lookup receives whatever value
        ' the structure holds by default.
        ReturnValue = mobjDBStation.ReceiverGroupPhoneNumberInUse(ReceiverGroup.Receiver_CS_Phone_ID, ReceiverGroup.CS_Phone)

        ' If the phone is not in use, the group is added. A zero result from AddNewReceiverGroup
        ' jumps to the handler with no error set, which lands in Case Else.
        If Not ReturnValue Then
            ReturnValue = mobjDBStation.AddNewReceiverGroup(ReceiverGroup.Receiver_Group, ReceiverGroup.CS_Phone)
            If Not ReturnValue Then
                GoTo ErrorHandler
            Else
                MsgBox(I18N(103, "Successfully imported Receiver Group: ") + vbCrLf + RTrim(ReceiverGroup.Receiver_Group) + vbCr, 64, I18N(115, "Import Receiver Group"))
            End If
        Else
            ' Code 44 signals that the phone is already in use and is turned into a user message
            ' by the handler.
            Error 44
        End If

        ImportReceiverGroup = ReceiverGroup
        Exit Function


' Cases 44 and 45 show a message and fall out of End Function. Case Else clears the local fields
' and exits. None of these paths assigns the return value.
ErrorHandler:
        Select Case Err.Number
            Case 44
                MsgBox(I18N(100, "Phone number is already being used"))
            Case 45
                MsgBox(I18N(99, "Invalid File. Can not import"), 16, I18N(116, "Receiver Group Import"))
            Case Else
                ReceiverGroup.CS_Phone = ""
                ReceiverGroup.Receiver_Group = ""
                Exit Function
        End Select
    End Function

    ''' <summary>
    ''' Reads the format ExportReceiverGroup writes, with UTF-8 text and an optional secondary
    ''' phone, and adds the group with or without that phone.
    ''' </summary>
    Function ImportReceiverGroup_With_Sec(ByRef import_Array() As Byte) As ReceiverPhone_Structure_With_Secondary
        On Error GoTo ErrorHandler
        Dim R_export As ReceiverPhone_Export_Import_Structure
        R_export.Initialize()
        Dim RByteBuffer As ReceiverPhone_Structure_Buffer
        RByteBuffer.Initialize()

        Dim ReceiverGroup As ReceiverPhone_Structure_With_Secondary
        Dim sData As Byte()
        Dim SizeOfData As Short
        Dim objUTF8 As New System.Text.UTF8Encoding
        Dim sKey As String
        Dim StartPos As Integer
        StartPos = 1
        'comments
        SizeOfData = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2
        sData = DxBAMidStr(import_Array, StartPos, SizeOfData)
        StartPos = StartPos + SizeOfData
        If SizeOfData = 4 Then
            MsgBox(I18N(97, "Importing From Account Created On Compass 16"))
        End If

        Dim Receiver_Group_Version As Short
        ' Against ExportReceiverGroup's output, the version and company-number reads land on the
        ' two length slots written after the structure block. The unit-id read then takes the
        ' group-name length, which is why the name is decoded directly after it.
        Receiver_Group_Version = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2
        'company number
        SizeOfData = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2

        'unit id
        SizeOfData = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2

        sKey = Trim(objUTF8.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

        'left shorten test
        Dim lefts As Short
        lefts = Len(LTrim(sKey))
        lefts = IIf(lefts = SizeOfData, 0, SizeOfData - lefts)
        ' Same left-shift step as in ImportReceiverGroup. For the name "AB" stored in 2 bytes, the
        ' trimmed length is 2, so lefts is 0 and the re-read covers the same bytes.
        StartPos = StartPos + lefts
        sKey = Trim(objUTF8.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

        ReceiverGroup.Receiver_Group = RTrim(sKey)

        StartPos = StartPos + SizeOfData
        SizeOfData = ReadLengthField(import_Array, StartPos)
        StartPos = StartPos + 2
        sKey = Trim(objUTF8.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

        'left shorten test
        lefts = Len(LTrim(sKey))
        lefts = IIf(lefts = SizeOfData, 0, SizeOfData - lefts)
        StartPos = StartPos + lefts
        sKey = Trim(objUTF8.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

        ReceiverGroup.CS_Phone = RTrim(sKey)

        StartPos = StartPos + SizeOfData

        'secondary phone
        If StartPos <= array_length(import_Array) Then
            SizeOfData = ReadLengthField(import_Array, StartPos)
            StartPos = StartPos + 2
            sKey = Trim(objUTF8.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

            'left shorten test
            lefts = Len(LTrim(sKey))
            lefts = IIf(lefts = SizeOfData, 0, SizeOfData - lefts)
            StartPos = StartPos + lefts
            sKey = Trim(objUTF8.GetString(DxBAMidStr(import_Array, StartPos, SizeOfData))) + ""

            ReceiverGroup.CS_Phone_Sec = RTrim(sKey)

            StartPos = StartPos + SizeOfData
        End If

        If ReceiverGroup.CS_Phone = "" Or ReceiverGroup.Receiver_Group = "" Then
            Error 45
        End If

        mobjDBStation = New DBPanelServerDNET.DBStation()
        Dim ReturnValue As Integer
        ReturnValue = mobjDBStation.ReceiverGroupPhoneNumberInUse(ReceiverGroup.Receiver_CS_Phone_ID, ReceiverGroup.CS_Phone)

        If Not ReturnValue Then
            ' The secondary-phone variant of the add call is used only when a non-empty secondary
            ' phone was parsed.
            If ReceiverGroup.CS_Phone_Sec <> "" Then
                ReturnValue = mobjDBStation.AddNewReceiverGroup_With_Sec(ReceiverGroup.Receiver_Group, ReceiverGroup.CS_Phone, ReceiverGroup.CS_Phone_Sec)
            Else
                ReturnValue = mobjDBStation.AddNewReceiverGroup(ReceiverGroup.Receiver_Group, ReceiverGroup.CS_Phone)
            End If
            If Not ReturnValue Then
                GoTo ErrorHandler
            Else
                MsgBox(I18N(103, "Successfully imported Receiver Group: ") + ReceiverGroup.Receiver_Group + vbCr, 64, I18N(115, "Import Receiver Group"))
            End If
        Else
            Error 44
        End If

        ImportReceiverGroup_With_Sec = ReceiverGroup
        Exit Function


' Unlike ImportReceiverGroup, Case Else here also shows the invalid-file message before it clears
' the fields and returns the default structure.
ErrorHandler:
        Select Case Err.Number
            Case 45
                MsgBox(I18N(104, "Invalid File. Can not import"), 16, I18N(116, "Receiver Group Import"))
            Case 44
                MsgBox(I18N(105, "Phone number is already being used"))
            Case Else
                MsgBox(I18N(104, "Invalid File. Can not import"), 16, I18N(116, "Receiver Group Import"))
                ReceiverGroup.CS_Phone = ""
                ReceiverGroup.Receiver_Group = ""
                Exit Function
        End Select
    End Function

    ' ---------------------------------------------------------------------------------
    '   SUBROUTINE NAME: decompress
    '
    '      DESCRIPTION:  decompress a byte array
    '
    '   PRECONDITIONS: None
    '    POSTCONDITIONS: byte array E2_segment has size=expected_length
    '     CALLS TO SUBROUTINES: none
    ' ---------------------------------------------------------------------------------

    Function decompress(ByRef sCompressed() As Byte, ByRef e2_segment() As Byte, ByVal expected_length As Integer) As Integer
        ' Runtime errors go to ErrorHandler, which frees any pinned handle and raises the error
        ' again.
        On Error GoTo ErrorHandler

        Dim test As Short
        ' The output is sized to UBound expected_length, which is expected_length + 1 elements,
        ' matching the 1-based data region.
        If array_length(e2_segment) <> expected_length Then
            ReDim e2_segment(expected_length)
        End If

        Dim my_result As Integer

        Dim a_result As Integer

        Dim my_DestLen As Integer

        Dim my_DestPtr As Integer
        Dim message As String

        Dim my_SrcPtr As Integer

        Dim my_SrcLen As Integer
        Dim my_DestCopy() As Byte
        Dim srcHandle As GCHandle
        Dim destHandle As GCHandle


        Do
            ' An input whose UBound already equals expected_length is taken as uncompressed. The
            ' result is expected_length, and sCompressed is copied into e2_segment as it is.
            If array_length(sCompressed) <> expected_length Then
                ReDim my_DestCopy(expected_length)

                ' Both arrays are pinned so the addresses taken from element 1 stay valid during
                ' the unmanaged call. Both handles are freed right after the call.
                srcHandle = GCHandle.Alloc(sCompressed, GCHandleType.Pinned)
                destHandle = GCHandle.Alloc(my_DestCopy, GCHandleType.Pinned)
                my_SrcPtr = VarSegPtr(sCompressed(1))

                ' The compressed data occupies elements 1..UBound, so UBound itself is the source
                ' length. This matches the arrays compress returns.
                my_SrcLen = UBound(sCompressed)

                my_DestPtr = VarSegPtr(my_DestCopy(1))

                ' The destination buffer is my_DestCopy, and it is copied into e2_segment only on
                ' success.
                my_DestLen = expected_length + 1


                my_result = EtUnCompress32(my_SrcPtr, my_SrcLen, my_DestPtr, my_DestLen)
                srcHandle.Free()
                destHandle.Free()

                decompress = my_result


                ' Results 0 and -1 through -4 are returned unchanged. e2_segment is not written
                ' from the library output, and the loop ends at the message check below.
                Select Case my_result

                    Case 0

                    Case -1
                        If UBound(sCompressed) < expected_length Then
                            a_result = UBound(sCompressed)
                        Else
                            a_result = expected_length
                        End If

                    Case -2
                        If UBound(sCompressed) < expected_length Then
                            a_result = UBound(sCompressed)
                        Else
                            a_result = expected_length
                        End If

                    Case -3
                        If UBound(sCompressed) < expected_length Then
                            a_result = UBound(sCompressed)
                        Else
                            a_result = expected_length
                        End If

                    Case -4


                    Case Else

                        ' A count equal to expected_length is accepted, and so is 32767 when 32768
                        ' was expected. Any other count returns -6 and leaves e2_segment as sized
                        ' above.
                        If my_result <> expected_length And Not (my_result = 32767 And expected_length = 32768) Then

                            If test = 6 Then
                            End If

                            decompress = -6

                            If UBound(sCompressed) < expected_length Then
                                a_result = UBound(sCompressed)
                            Else
                                a_result = expected_length
                            End If

                        Else
                            ' On success e2_segment receives the whole destination copy, and the
                            ' function returns expected_length. For example, a 30-byte input with
                            ' expected_length 80 that expands to 80 bytes returns 80.
                            e2_segment = VB6.CopyArray(my_DestCopy)

                            decompress = expected_length

                        End If

                        Exit Function

                End Select


                ' With message empty the loop ends after this pass. A non-empty message would
                ' first cut sCompressed to its first 128 UTF-16 characters and retry.
                If (Len(message)) Then

                    sCompressed = System.Text.Encoding.Unicode.GetBytes(Microsoft.VisualBasic.Left(System.Text.Encoding.Unicode.GetString(sCompressed), 128))

                Else
                    Exit Do
                End If
            Else
                e2_segment = VB6.CopyArray(sCompressed)
                decompress = expected_length

                Exit Do
            End If

        Loop

ExitDecompress:
        my_DestCopy = Nothing
        Exit Function
ErrorHandler:
        ' The return value is set to the negated error number, but the Err.Raise below still
        ' passes the error on to the caller.
        decompress = Math.Abs(Err.Number) * -1
        If srcHandle.IsAllocated Then srcHandle.Free()
        If destHandle.IsAllocated Then destHandle.Free()

        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)

        End Select
        Resume ExitDecompress
        Resume
    End Function

    ' ---------------------------------------------------------------------------------
    '   SUBROUTINE NAME: array_length
    '
    '      DESCRIPTION:  Returns the length of a one-dimensional array
    '
    '   PRECONDITIONS: None
    '    POSTCONDITIONS: arrays will be returned
    '     CALLS TO SUBROUTINES: none
    ' ---------------------------------------------------------------------------------

    Function array_length(ByRef my_array() As Byte) As Integer


        ' Only error 9 raised at the labelled UBound line is absorbed; every other error is raised
        ' again.
        On Error GoTo ErrorHandler

        Dim Test_Array As Integer
10:     Test_Array = UBound(my_array)

        ' The result is UBound and not the element count: a 0-based array of 5 elements gives 4.
        ' Callers add 1 where they need a byte count.
        array_length = Test_Array
ExitArrayLength:
        Exit Function

ErrorHandler:
        Select Case Err.Number
            Case 9 'means that the array is empty or 1 dimensional
                If Erl() = 10 Then
                    array_length = 0


                    Exit Function
                Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)

                End If
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume ExitArrayLength
        Resume

    End Function

    ''' <summary>
    ''' Fills R's fixed character arrays from ReceiverGroup and writes into RByte.Buffer from index
    ''' 1: first the 4-byte ID, then one block per text field, each advanced by that array's UBound.
    ''' It returns 0 when it completes.
    ''' </summary>
    Private Function populate_receiver_group_structure(ByRef ReceiverGroup As ReceiverPhone_Structure, _
                                                       ByRef notes As String, _
                                                       ByRef R As ReceiverPhone_Export_Import_Structure, ByRef RByte As ReceiverPhone_Structure_Buffer) As Integer


        Dim x As Short
        Dim y As Integer
        Dim my_struc As Dx32Type

        ' The fill covers elements 1 through UBound of the target array, using the option values
        ' set here.
        my_struc.FirstElement = 1

        my_struc.LastElement = UBound(R.Receiver_Group)

        my_struc.Gen1 = 32
        my_struc.Gen2 = 0
        my_struc.Gen3 = 0
        my_struc.Gen4 = 0

        Dim replys As Integer

        Dim zz As Short

        Dim my_encoded As String


        Dim message As String

        Dim l As Integer = 1
        replys = 0

        If IsDBNull(ReceiverGroup.Receiver_Group) = False Then

            ' A DB-null ID is stored as 0 in R. The buffer write below uses ReceiverGroup's own
            ' field.
            R.Receiver_CS_Phone_ID = IIf(IsDBNull(ReceiverGroup.Receiver_CS_Phone_ID), 0, ReceiverGroup.Receiver_CS_Phone_ID)

            DxBAPutL(RByte.Buffer(l), ReceiverGroup.Receiver_CS_Phone_ID)

            ' The offset moves by the 4-byte width of a long field, whatever DxBAPutL wrote.
            l += LEN_LONG_DATA_TYPE

            y = UBound(R.Receiver_Group)
            my_struc.LastElement = y

            x = DxArrayFill(R.Receiver_Group, my_struc)


            my_encoded = "" & Trim(ReceiverGroup.Receiver_Group)

            ' Characters go into elements 1..Len one byte each, from Asc. Elements past the text
            ' keep what DxArrayFill put there.
            For zz = 1 To Len(my_encoded)
                R.Receiver_Group(zz) = Asc(Mid(my_encoded, zz, 1))
            Next

            DxBAPutMid(RByte.Buffer, System.Text.Encoding.Unicode.GetBytes(message), l)

            ' The offset moves by the field array's UBound, so each field takes a fixed width in
            ' the buffer, whatever the length of the text.
            l += y

            y = UBound(R.CS_Phone)
            my_struc.LastElement = y

            x = DxArrayFill(R.CS_Phone, my_struc)

            my_encoded = "" & Trim(ReceiverGroup.CS_Phone)

            For zz = 1 To Len(my_encoded)
                R.CS_Phone(zz) = Asc(Mid(my_encoded, zz, 1))
            Next

            DxBAPutMid(RByte.Buffer, System.Text.Encoding.Unicode.GetBytes(message), l)

            l += y
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Compresses elements 1..min(UBound, expected_length) of e2_segment and returns them with the
    ''' data in elements 1..UBound, index 0 unused, which is the layout decompress reads.
    ''' </summary>
    Function compress(ByRef e2_segment() As Byte, ByRef expected_length As Integer) As Byte()
        On Error GoTo ErrorHandler


        Dim my_DestLen As Integer
        Dim message As String
        Dim my_SrcPtr As Integer
        Dim my_result As Integer


        Dim length_of_array As Integer

        length_of_array = UBound(e2_segment)

        ' Input longer than expected_length is cut to it. Shorter input is used at its own length.
        If length_of_array > expected_length Then
            length_of_array = expected_length

        ElseIf length_of_array < expected_length Then


        End If
        Dim Bytearray() As Byte
        ' The output buffer has the same UBound as the data length, so the library may write at
        ' most that many bytes from element 1.
        ReDim Bytearray(length_of_array)

        Dim CB As Integer
        Dim my_temp As Integer
        Dim thissize As Integer

        ' Both addresses start at element 1, so index 0 of either array is never read or written
        ' by the library.
        my_SrcPtr = VarSegPtr(e2_segment(1))

        my_temp = length_of_array


        thissize = VarSegPtr(Bytearray(1))


        ' check on my_temp, there is some oddness regarding compessing between 1 and 5 charcters of length


        If my_temp < 6 Then
            ' Inputs under six bytes skip compression. What comes back is the input, copied into
            ' a buffer of length_of_array + 1 bytes.
            Array.Copy(e2_segment, Bytearray, length_of_array + 1)
            compress = VB6.CopyArray(Bytearray)


            Exit Function
        End If


        ' DestLen equals the data length, so compressed output that would not be smaller has no
        ' room to grow.
        my_DestLen = UBound(Bytearray)

        my_result = EtCompress32(my_SrcPtr, my_temp, thissize, my_DestLen, 3)

        ' we want to use the highest level of compression

        Select Case my_result

            ' All five failure codes return an empty byte array, not Nothing.
            Case 0
                compress = (System.Text.Encoding.Unicode.GetBytes(""))
                Exit Function
            Case -1
                compress = (System.Text.Encoding.Unicode.GetBytes(""))
                Exit Function
            Case -2
                compress = (System.Text.Encoding.Unicode.GetBytes(""))
                Exit Function
            Case -3
                compress = (System.Text.Encoding.Unicode.GetBytes(""))
                Exit Function

            Case -4
                compress = (System.Text.Encoding.Unicode.GetBytes(""))
                Exit Function

        End Select


        ' This keeps elements 0..my_result. Because the output starts at element 1, UBound then
        ' equals the compressed byte count.
        ReDim Preserve Bytearray(my_result)

        ' When the output is not shorter than the input, the return value is left unassigned, so
        ' the function returns Nothing. For example, 80 input bytes compressed to 30 return UBound
        ' 30, while a result of 80 returns Nothing.
        If UBound(Bytearray) >= length_of_array Then

            CB = 0


        Else
            compress = VB6.CopyArray(Bytearray)

        End If


ExitCompress:
        Exit Function


' The handler passes the original error on to the caller with its number, source and description.
ErrorHandler:
        compress = (System.Text.Encoding.Unicode.GetBytes(message))


        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume ExitCompress
        Resume


    End Function

    Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
        On Error GoTo Trace_Error_No_DLL
        ' The trace object is created once and reused on later calls.
        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not objTrace Is Nothing Then
            objTrace.Trace_Info(nEnum, strContext, strMsg)
        End If
Exit_Trace_Error_No_DLL:
        Exit Sub
Trace_Error_No_DLL:
        ' Any failure, including error 462, drops the object so the next call tries to create it
        ' again. The error is not passed to the caller.
        Select Case Err.Number
            Case 462 'remote server error
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        GoTo Exit_Trace_Error_No_DLL

    End Sub

    Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)
        Dim lngOldErrNumber As Integer, strOldErrDescription As String, strOldErrHelpFile As String, strOldErrSource As String, lngOldErrHelpContext As Integer
        ' Err is saved first because the On Error statement below resets it. This lets a caller
        ' log from inside its own handler and still read the original error afterwards.
        lngOldErrNumber = Err.Number
        strOldErrDescription = Err.Description
        strOldErrHelpFile = Err.HelpFile
        strOldErrSource = Err.Source
        lngOldErrHelpContext = Err.HelpContext
        On Error GoTo Trace_Error_No_DLL
        If objTrace Is Nothing Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not objTrace Is Nothing Then
            objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
        End If
' Both the normal path and the failure path arrive here, so the caller's Err values are restored
' in every case.
Exit_Trace_Error_No_DLL:
        Err.Description = strOldErrDescription
        Err.Number = lngOldErrNumber
        Err.HelpFile = strOldErrHelpFile
        Err.Source = strOldErrSource
        Err.HelpContext = lngOldErrHelpContext
        Exit Sub
Trace_Error_No_DLL:
        Select Case Err.Number
            Case 462 'remote server error
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        GoTo Exit_Trace_Error_No_DLL
    End Sub
    ''' <summary>
    ''' Writes one byte at index. Callers reserve two bytes per length field and rely on the second
    ''' one already being 0.
    ''' </summary>
    Public Sub DxBAPutI(ByRef ByteArrayElement() As Byte, ByRef index As Integer, ByRef IntegerVar As Integer)

        Try

            ' CByte accepts only 0..255. A larger or negative value, or an index outside the
            ' array, raises an exception, which is shown below and not passed on.
            ByteArrayElement(index) = CByte(IntegerVar)

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message & " in DxBAPutI")
        End Try

    End Sub

    ''' <summary>
    ''' Copies all of ArrayToInsert into DataArray starting at Position. The bytes before the
    ''' failing index stay written if the copy runs past the end.
    ''' </summary>
    Public Sub DxBAPutMid(ByRef DataArray() As Byte, ByRef ArrayToInsert() As Byte, ByRef Position As Long)
        Dim StopIndex As Integer
        Dim ArrayIndex As Integer
        Dim DataIndex As Integer
        Try

            ArrayIndex = 0
            ' A Nothing insert array writes nothing and leaves the target unchanged.
            If ArrayToInsert Is Nothing Then
                Exit Sub
            End If

            ' Example: inserting 3 bytes at Position 43 writes elements 43, 44 and 45.
            StopIndex = Position + ArrayToInsert.Length - 1

            For DataIndex = Position To StopIndex
                DataArray(DataIndex) = ArrayToInsert(ArrayIndex)
                ArrayIndex = ArrayIndex + 1
            Next DataIndex

        Catch ex As Exception
            ' The exception is reported in a message box and not rethrown, so the caller carries
            ' on with a partial copy.
            System.Windows.Forms.MessageBox.Show("DxBAPutMid " & ex.Message)
        End Try

    End Sub

    ' ---------------------------------------------------------------------------------
    '   FUNCTION: DxBAMidStr
    '
    '       DESCRIPTION:  Extracts a specified number of characters from the
    '                     contents of supplied Byte Array, returns ByteArray
    '
    '            Inputs:  SourceBA(Byte)  As Byte Array (String in VB3)
    '                      StartPos (Long Integer) As character location to start search
    '                      NumToExtract (Long Integer) as Number of characters to extract
    '     Outputs / Returns:  Returns extracted characters of type Byte Array
    '    PreConditions/Notes:  None
    '   PostConditions/Errors:  None
    '       Calls / Called By:  DxBAMidStr
    '   ----------------------------------------------------------------------------------
    '   NOTES: see E2_functions.doc for full details
    ' ----------------------------------------------------------------------------------

    Public Function DxBAMidStr(ByVal SourceArray() As Byte, ByVal StartPos As Long, ByVal NumToExtract As Long) As Byte()
        Dim ReturnArray() As Byte
        Dim ArrayIndex As Integer
        Dim SourceIndex As Integer
        Dim StopIndex As Integer
        Try

            ArrayIndex = 0
            ' NumToExtract 0 yields an empty array. A range past the source or a negative count is
            ' raised to the caller.
            ReDim ReturnArray(NumToExtract - 1)

            ' The result is 0-based, whatever StartPos is. For example, StartPos 3 with
            ' NumToExtract 2 returns source elements 3 and 4 as elements 0 and 1.
            StopIndex = StartPos + NumToExtract - 1

            For SourceIndex = StartPos To StopIndex
                ReturnArray(ArrayIndex) = SourceArray(SourceIndex)
                ArrayIndex = ArrayIndex + 1
            Next SourceIndex
            'Return the array
            Return ReturnArray

        Catch ex As Exception
            Throw
        End Try

    End Function
End Module
