' Holds one E2 byte image, a length plus a byte array addressed from position 1, and the
' operations built on it: validating a new feature value, sizing a base segment for comparison,
' copying and editing bytes, and handing the image to Decoder for decoding and comparison.
' Whole-image writes go through the AllData setter, which raises E2Refreshed. Initialize keeps
' static flags between calls on the same object, so earlier calls with Action 8 or 2 change what a
' later call with Action 4 does. Many methods report failure by showing a message box and
' returning 0.
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
<System.Runtime.InteropServices.ProgId("clsE2_NET.clsE2")> Public Class clsE2
    ''' <summary>
    ''' Single bytes and the length can also be changed directly through edit_e2_byte_value and the
    ''' length setter, and neither raises E2Refreshed.
    ''' </summary>
    Private mudtE2Props As E2Props
    Public Event E2Refreshed()
    Public mCompareBaseE2HasError As Short
    Public DecodeErrorsList As clsE2Errors
    Private mDiffs As Integer
    Private mCompareHistory() As clsHistory.HistoryProps
    ''' <summary>
    ''' Finds the feature by global_feature_id and asks Decoder to validate the new value against
    ''' it; if the id is not found, the result stays 0.
    ''' </summary>
    Public Function Validate(ByVal gfid As Integer, ByVal recpf As ADODB.Recordset, ByVal NewValue As Object) As Object
        Dim gfid_num As String
        Dim e2_arr() As Short
        Dim return_code, data_type As Short
        Dim structPanelFeature As Decoder.panel_feature_structure

        structPanelFeature.Initialize()
        recpf.MoveFirst()
        gfid_num = "global_feature_id=" & gfid
        recpf.Find(gfid_num)
        If Not recpf.EOF Then
            Dim myfields(1) As Object
            Decoder.Setup_pf_from_recordset(recpf, structPanelFeature)
            Select Case structPanelFeature.vb_type_length
                ' For type length &HFFFE the value goes into element 1 of a three-element Short
                ' array validated with length 2; any other type passes the value and its Len
                ' directly.
                Case &HFFFES
                    ReDim e2_arr(2)
                    e2_arr(1) = NewValue
                    data_type = &H4S
                    return_code = Decoder.e2_validate(structPanelFeature, e2_arr, 2)
                Case Else
                    return_code = Decoder.e2_validate(structPanelFeature, NewValue, Len(NewValue))
            End Select
        End If
        Validate = return_code
    End Function
    Public Property CompareHistory() As clsHistory.HistoryProps()
        Get
            CompareHistory = VB6.CopyArray(mCompareHistory)
        End Get
        Set(ByVal value As clsHistory.HistoryProps())
            mCompareHistory = VB6.CopyArray(value)
        End Set
    End Property
    Public Property diffs() As Integer
        Get
            diffs = mDiffs
        End Get
        Set(ByVal Value As Integer)
            mDiffs = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns -1 as soon as any byte from position 1 to 128 is zero, otherwise 0; an empty image
    ''' also gives 0. The data must reach index 128, since e2_byte_value does no range check.
    ''' </summary>
    Public ReadOnly Property isValid() As Short
        Get
            Dim i_arraysize As Integer
            If Utility.array_length(e2_data) > 0 Then
                isValid = 0
                For i_arraysize = 1 To 128
                    If e2_byte_value(i_arraysize) = 0 Then
                        isValid = -1
                        Exit For
                    End If
                Next i_arraysize
            Else
                isValid = 0
            End If

        End Get
    End Property
    Public Property CompareBaseE2HasError() As Short
        Get
            CompareBaseE2HasError = mCompareBaseE2HasError
        End Get
        Set(ByVal Value As Short)
            mCompareBaseE2HasError = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the structure, whose Data field refers to the stored array itself; the
    ''' setter stores the data through VB6.CopyArray and raises E2Refreshed.
    ''' </summary>
    Public Property AllData() As E2Props
        Get
            AllData = mudtE2Props
        End Get
        Set(ByVal Value As E2Props)
            mudtE2Props.length = Value.length
            mudtE2Props.Data = VB6.CopyArray(Value.Data)
            RaiseEvent E2Refreshed()
        End Set
    End Property
    Public ReadOnly Property e2_data() As Byte()
        Get
            e2_data = VB6.CopyArray(mudtE2Props.Data)
        End Get
    End Property
    Property length() As Integer
        Get
            length = mudtE2Props.length
        End Get
        Set(ByVal Value As Integer)
            mudtE2Props.length = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns -1 on success, and 0 when either segment is shorter than expected_length or any
    ''' error occurs; a longer segment is allowed and its length is clipped. If the base data length
    ''' did not match, the base is reset to expected_length zeros.
    ''' </summary>
    Public Function e2_segment_lengths(ByRef e2_segment As clsE2, ByRef base_e2_segment As clsE2, ByRef e2_len As Integer, ByRef base_e2_len As Integer, ByRef expected_length As Integer, ByRef echoing_unused_bits_from_e2_Upload As Short) As Short
        On Error GoTo error_handler
        Dim dummy_e2_segment As clsE2
        Dim return_code, initialize_return_code As Short
        e2_segment_lengths = -1
        e2_len = e2_segment.length
        If e2_len > expected_length Then
            'panel may allocate more memory than needed for the e2
            e2_len = expected_length
        ElseIf e2_len < expected_length Then
            MsgBox("memory allocated to e2_segment() of " & e2_len & " bytes is < expected e2 length of " & expected_length, MsgBoxStyle.Critical, "e2_segment_lengths")
            e2_segment_lengths = 0
            GoTo exit_handler
        End If
        Dim i As Integer
        ' previous_value is a new all-zero array, so the loop sets the echo flag to -1 when any
        ' byte from 1 to length is zero; e.g. bytes 5, 0, 7 set it at position 2.
        Dim previous_value(e2_segment.length) As Byte

        echoing_unused_bits_from_e2_Upload = 0
        For i = 1 To e2_segment.length
            If e2_segment.e2_byte_value(i) = previous_value(i) Then
                echoing_unused_bits_from_e2_Upload = -1
                Exit For
            End If
        Next i
        '
        dummy_e2_segment = New clsE2
        ' Action 0 only measures: it returns -1 when the base data length already equals
        ' expected_length and 0 otherwise, leaving the base unchanged.
        initialize_return_code = base_e2_segment.Initialize(expected_length, 0, dummy_e2_segment)
        Select Case initialize_return_code
            Case 0   'the base_e2_segment has not been declared
                'declare and initialize
                return_code = base_e2_segment.Initialize(expected_length, 1, dummy_e2_segment)
            Case -1  'the base_e2_segment has been declared already
                'do nothing
            Case Else
                MsgBox("base_E2_segment passed to e2_segment_length has an upper bound of " & initialize_return_code & vbCr & "The panel uses e2 length of " & expected_length & vbCr & "Resetting upper bound of base_e2_segment to " & initialize_return_code - 1 & " and setting each byte to chr(0)" & vbCr, MsgBoxStyle.Exclamation, "e2_segment_lengths")
                return_code = base_e2_segment.Initialize(expected_length, 1, dummy_e2_segment)
        End Select
        base_e2_len = base_e2_segment.length
        If base_e2_len > expected_length Then
            base_e2_len = expected_length
        ElseIf base_e2_len < expected_length Then
            MsgBox("memory allocated to base_e2_segment() of " & base_e2_len & " bytes is < expected e2 length of " & expected_length, MsgBoxStyle.Critical, "e2_segment_lengths")
            e2_segment_lengths = 0
        End If
exit_handler:
        Exit Function
error_handler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "e2_segment_lengths")
                e2_segment_lengths = 0
                Resume exit_handler
        End Select
    End Function

    ''' <summary>
    ''' Copies only when both images have the same positive length, then rewrites the destination
    ''' through AllData.
    ''' </summary>
    Private Sub e2_copy(ByRef Source As clsE2, ByRef destination As clsE2)
        Dim return_code As Short
        Dim e2_props_destination, e2_props_source As E2Props
        e2_props_destination = destination.AllData
        e2_props_source = Source.AllData
        If e2_props_destination.length = e2_props_source.length And e2_props_destination.length > 0 Then
            'with byte_copy will work whether the variant is defined as a string(0) or a byte() array
            return_code = byte_copy(e2_props_source.Data, e2_props_destination.Data)
            If return_code Then destination.AllData = e2_props_destination
        Else
            MsgBox("error - cannot copy. Length incorrect")
        End If
    End Sub
    ''' <summary>
    ''' Requires equal upper bounds; on a mismatch it shows a message, returns False and leaves the
    ''' destination unchanged.
    ''' </summary>
    Private Function byte_copy(ByRef source_data() As Byte, ByRef destination_data() As Byte) As Boolean
        'this was used in subroutine e2_Copy
        If UBound(destination_data) = UBound(source_data) Then
            destination_data = VB6.CopyArray(source_data)
            byte_copy = True
        Else
            MsgBox("error - cannot copy bytes. Lengths do not match.")
        End If

    End Function
    ''' <summary>
    ''' Action is read as bit flags. Bit 8 takes priority and only records whether later preloads
    ''' are suppressed (set when e2_length is nonzero); bit 2 otherwise records that a preload was
    ''' supplied. With neither, the result is -1 when the data length equals e2_length, else 0; bit
    ''' 1 resets the image to e2_length zeros, and bit 4 then copies the preload over it unless
    ''' suppressed.
    ''' </summary>
    Public Function Initialize(ByVal e2_length As Integer, ByVal Action As Short, ByVal e2_preload As clsE2) As Short
        Static preload_stored As Short
        Static suppress_preload As Short
        On Error GoTo error_handler
        Dim preload_e2 As clsE2
        Dim empty_data() As Byte
        Dim udtE2Props As E2Props
        If Action And 8 Then
            suppress_preload = Not (e2_length = 0)
        ElseIf Action And 2 Then
            preload_e2 = e2_preload
            preload_stored = -1
        Else
            If Not (Me Is Nothing) Then
                If Utility.array_length(e2_data) <> e2_length Then
                    Initialize = 0
                Else
                    Initialize = -1
                End If
            Else
                Initialize = 0
            End If
            If Action And 1 Then
                udtE2Props.length = e2_length
                ReDim empty_data(e2_length)
                udtE2Props.Data = VB6.CopyArray(empty_data)
                AllData = udtE2Props
                ' Example: Action 5 with a non-empty preload leaves the preload's bytes; a Nothing
                ' or empty preload leaves the zeros.
                If (Action And 4) = 4 And Not suppress_preload Then
                    If Not (e2_preload Is Nothing) Then
                        If Utility.array_length(e2_preload.e2_data) > 0 Then
                            AllData = e2_preload.AllData
                        End If
                    End If
                End If
            End If
        End If
exit_handler:
        Exit Function
error_handler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "e2_segment_initialize")
                Resume exit_handler
        End Select
    End Function
    ''' <summary>
    ''' Returns a new object and leaves this one's data untouched. With E2_INITIALIZE_WITH_DATA the
    ''' input must have upper bound equal to length, or byte_copy shows a message and the image
    ''' stays all zeros.
    ''' </summary>
    Public Function Initialize_e2(ByVal Action As E2_Action, ByVal length As Integer, ByRef input_data() As Byte) As clsE2
        'can be initialized with zeros(0) or preloaded with a set of bytes already formed previously 
        Dim objE2 As New clsE2
        Dim udtE2Props As E2Props
        ReDim udtE2Props.Data(length)
        udtE2Props.length = length
        If Action = E2_Action.E2_INITIALIZE_WITH_DATA Then
            Dim return_code As Short
            'with byte_copy will work whether the variant is defined as a string(0) or a byte() array
            'both the variables must have the same dimension
            return_code = byte_copy(input_data, udtE2Props.Data)
        End If
        objE2.AllData = udtE2Props
        Initialize_e2 = objE2
        objE2 = Nothing
        ' Raised on this instance, because the new object's own event fires before any handler
        ' could be attached to it.
        RaiseEvent E2Refreshed()
    End Function
    ''' <summary>
    ''' No range check, so a position past the array's upper bound raises an index error.
    ''' </summary>
    Public Function e2_byte_value(ByVal position As Integer) As Byte
        e2_byte_value = mudtE2Props.Data(position)
    End Function
    Public Function edit_e2_byte_value(ByVal position As Integer, ByVal value As Byte) As Short
        ' Returns -1 and changes nothing when position is outside 1 to length; otherwise writes
        ' the byte and returns 0.
        If (value < 0 Or value > 255) Or (position > mudtE2Props.length Or position < 1) Then
            edit_e2_byte_value = -1
        Else
            mudtE2Props.Data(position) = value
            edit_e2_byte_value = 0
        End If

    End Function
    Public Function decode(ByVal recPanelFeatures As ADODB.Recordset) As ADODB.Recordset
        Dim recPanelValues As New ADODB.Recordset
        recPanelValues = Decoder.new_decode_e2(Me, recPanelFeatures)
        decode = recPanelValues
        recPanelValues = Nothing
    End Function
    Public Function create_compare(ByVal recPanelValues As ADODB.Recordset, ByVal recPanelFeatures As ADODB.Recordset, ByRef base_e2_segment As clsE2, ByVal Action As Short, ByVal use_e2_compare As Short, ByVal store_change As Short, ByVal store_history As Short, ByVal base_str As String) As Short
        On Error GoTo error_handler
        ' Cleared before each comparison so an earlier result does not carry over; if the call
        ' errors, the result is 0 after a message box.
        mCompareBaseE2HasError = 0
        Dim return_code As Short
        return_code = Decoder.new_create_compare_panel(recPanelValues, recPanelFeatures, Me, base_e2_segment, Action, use_e2_compare, store_change, store_history, base_str)
exit_handler:
        create_compare = return_code
        Exit Function
error_handler:
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & vbCr & ErrorToString, MsgBoxStyle.Critical, "E2Utility_create_compare")
                Resume exit_handler
                Resume
        End Select
    End Function
    Private Sub Class_Finalize()

    End Sub


    ''' <summary>
    ''' Initialize and Initialize_e2 size Data with upper bound length, so index 0 goes unused and
    ''' positions 1 to length hold the bytes.
    ''' </summary>
    Public Structure E2Props
        Dim length As Integer
        Dim Data() As Byte
    End Structure
    ''' <summary>
    ''' Values match the Action bits Initialize tests: 4 loads the preload, 1 fills with zeros.
    ''' </summary>
    Public Enum E2_Action
        E2_INITIALIZE_WITH_DATA = 4
        E2_INITIALIZE_WITH_ZEROS = 1
    End Enum
End Class
