' Gathers the E2 utility's flag constants with compression and logging helpers. compress clamps a
' segment to its expected length, sizes a destination buffer and hands both to EtCompress32.
' EtCompress32 deflates in managed code and signals failure with negative codes, which compress
' turns into Unicode message bytes. Decompression is declared against the native COMPPL32 library.
' compress, array_length and debug_log report runtime errors in message boxes instead of raising
' them.
Imports System.Runtime.InteropServices
Imports System.text
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module Utility

    '****************************************************************************
    '*
    '* Utility
    '*
    '****************************************************************************
    Public Const ERR_SERVER_BUSY As Integer = &H80010001
    Public Const LOAD_E2_VIEW_ONLY As Short = 0
    Public Const LOAD_ANY As Short = 1
    Public Const CR_COMPARE As Short = 1
    Public Const CR_CREATE As Short = 2
    ''' <summary>
    ''' RET_SUCCESS is zero and every other RET_ code is a distinct bit, so results can be ORed and
    ''' tested with And; for example RET_SUCCESS_CHANGES_EXIST Or RET_DEFAULT_DATA_USED is 32 + 256
    ''' = 288.
    ''' </summary>
    Public Const RET_SUCCESS As Short = 0
    Public Const RET_NO_COMPARE As Short = 1
    Public Const RET_INVALID_BASE_E2 As Short = 2
    Public Const RET_NO_ACTION As Short = 4
    Public Const RET_INVALID_PANEL_TYPE As Short = 8
    Public Const RET_INVALID_DIFFS As Short = 16
    Public Const RET_SUCCESS_CHANGES_EXIST As Short = 32
    Public Const RET_INVALID_COMPARE_E2 As Short = 64
    Public Const RET_NO_E2DATA_AVAILABLE As Short = 128
    Public Const RET_DEFAULT_DATA_USED As Short = 256
    Public Const SEG_CHECK As Short = 0
    Public Const SEG_INITIALIZE As Short = 1
    Public Const SEG_WRITE_E2_UPLOAD As Short = 2
    Public Const SEG_INITIALIZE_USING_E2_UPLOAD As Short = 4
    Public Const SEG_DISABLE_ECHO_OF_UNUSED_ADDRESS As Short = 8

    Public Const CR_E2_CREATE As Short = 1
    Public Const CR_E2_COMPARE As Short = 2
    Public Const CR_E2_STORE_HISTORY As Short = 4
    Public Const CR_E2_STORE_CHANGES As Short = 8
    Public Const CR_PF_CLEAR As Short = 16
    Public Const CR_E2_DEFAULT_NO_VB As Short = 32
    Public Const CR_E2_CHANGE_EXISTS As Short = 64
    Public Const GFID_CSID As Short = 401
    Public Const GFID_PRIMARY_ACCT_NUM As Short = 875

    ''' <summary>
    ''' COMPPL32's EtCompress, in managed code: deflates SrcLen bytes of Src from element 1 into Dest from
    ''' element 1 and returns the packed length, -1 when it exceeds DestLen, -2 for an empty source.
    ''' </summary>
    Public Function EtCompress32(ByVal Src() As Byte, ByVal SrcLen As Integer, ByVal Dest() As Byte, ByVal DestLen As Integer, ByVal CompSpeed As Short) As Integer
        Dim packed As New IO.MemoryStream
        If SrcLen <= 0 Then Return -2
        ' The stream is left open so packed can be read after the Using block; disposing the
        ' DeflateStream flushes its final block, so packed.Length is complete only after End
        ' Using.
        Using deflate As New IO.Compression.DeflateStream(packed, IO.Compression.CompressionMode.Compress, True)
            deflate.Write(Src, 1, SrcLen)
        End Using
        If packed.Length > DestLen Then Return -1
        Array.Copy(packed.ToArray(), 0, Dest, 1, packed.Length)
        EtCompress32 = packed.Length
    End Function
    Public Declare Function EtUnCompress32 Lib "COMPPL32.DLL" Alias "EtUnCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer) As Integer
    Public Declare Function VarPtr Lib "COMPPL32.DLL" (ByRef Variable As Object) As Integer
    Public Declare Function VarSeg Lib "COMPPL32.DLL" (ByRef Variable As Byte) As Integer
    Public Declare Function VarSegPtr Lib "COMPPL32.DLL" Alias "LSeg" (ByRef Variable As Byte) As Integer
    ''' <summary>
    ''' Returns the packed bytes only when they are shorter than the segment; otherwise it returns
    ''' Nothing, an empty array, a zero-filled buffer or UTF-16 status text, which callers must tell
    ''' apart.
    ''' </summary>
    Public Function compress(ByRef e2_segment() As Byte, ByRef expected_length As Int32) As Byte()
        On Error GoTo compress_error
        Dim retCode As Integer
        Dim dataLen As Integer
        Dim dataLength As Integer
        Dim dataPtr As Integer
        Dim compPtr As Integer
        Dim compLength As Integer
        Dim compError As String

        Dim segment_length As Int32
        ' This is the element count, not the upper bound; a longer array is cut to
        ' expected_length, while a shorter one shows an error and returns Nothing.
        segment_length = UBound(e2_segment) - LBound(e2_segment) + 1
        If segment_length > expected_length Then
            segment_length = expected_length
        ElseIf segment_length < expected_length Then
            MsgBox("Compress called with e2_segment with less memory allocated than expected e2 length" & Chr(13) & _
             "e2_segment memory allocated = " & segment_length & Chr(13) & _
             "Expected e2 length of " & expected_length, MsgBoxStyle.Critical, "compress")
            Exit Function
        End If

        Dim comp_e2() As Byte
        ' Segments over 16384 bytes share a fixed 16385-element buffer; smaller ones get 128 spare
        ' bytes, e.g. a 1000-byte segment gets comp_e2(1128) and compLength 1128.
        If segment_length > 16384 Then
            ReDim comp_e2(16384)
        Else
            ReDim comp_e2(segment_length + 128)
        End If
        dataLength = segment_length
        compLength = UBound(comp_e2)


        ' Example: expected_length 0 clamps segment_length to 0, so a 129-element zero buffer is
        ' returned without compressing.
        If dataLength < 6 Then
            'this handles initialization of module private byte array when length = 0
            compress = VB6.CopyArray(comp_e2)
            Exit Function
        End If
        retCode = EtCompress32(e2_segment, dataLength, comp_e2, compLength, 3)

        ' Negative codes become UTF-16 message bytes; Case -3 has no Exit Function but still
        ' leaves through compress_exit with its message set.
        Select Case retCode
            Case 0
                'successful
                compress = System.Text.Encoding.Unicode.GetBytes("")
                Exit Function
            Case -1
                compress = System.Text.Encoding.Unicode.GetBytes("compress: destination buffer full.")
                Exit Function
            Case -2
                'source buffer empty
                compress = System.Text.Encoding.Unicode.GetBytes("")
                Exit Function
            Case -3
                compress = System.Text.Encoding.Unicode.GetBytes("compress:  memory could not be allocated or was not available.")
            Case -4
                compress = System.Text.Encoding.Unicode.GetBytes("compress:  EtCompress has not been called.")
                Exit Function
            Case Else
                'decided to expand array of e2 here instead of creating optim data type of all 0's that could
                'potentialy chew up alot of resources
                ReDim Preserve comp_e2(retCode)
                ' UBound now equals the packed length, so a 1000-byte segment that packs to 1000
                ' bytes or more yields no return value.
                If UBound(comp_e2) >= segment_length Then
                    ' pass back null byte array indicating compressed data does not take up less
                    ' space than uncompressed data
                    retCode = RET_SUCCESS
                Else
                    compress = VB6.CopyArray(comp_e2)
                End If
                Exit Function
        End Select
compress_exit:
        Exit Function
compress_error:
        compress = System.Text.Encoding.Unicode.GetBytes(compError)
        ' Any runtime error is shown in a critical message box and the function returns through
        ' compress_exit instead of raising it.
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "Compress")
                Resume compress_exit
        End Select
        Resume compress_exit
    End Function
    Public Sub ByteCopy(ByRef oldCopy() As Byte, ByRef newCopy() As Byte)
        ' returns a different copy of memory of like byte array
        newCopy = VB6.CopyArray(oldCopy)
    End Sub
    ''' <summary>
    ''' Returns the upper bound, not the count: a zero-based 10-element array gives 9.
    ''' </summary>
    Public Function array_length(ByRef my_array() As Byte) As Integer
        On Error GoTo array_length_error
10:     array_length = UBound(my_array)
        Return array_length
array_length_exit:
        Exit Function
array_length_error:
        Select Case Err.Number
            Case 9
                ' Erl reports the line label 10, so only a subscript error from the UBound line
                ' returns 0 silently; other errors show a message and also return 0.
                If Erl() = 10 Then
                    array_length = 0
                    Exit Function
                End If
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "array_length")
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "array_length")
        End Select
        Resume array_length_exit
    End Function
    ' (General) Debug log sub
    Public Sub debug_log(ByRef log_string As String)
        On Error GoTo debug_log_error
        Dim fs As IO.FileStream
        Dim f As IO.StreamWriter
        log_string = Today & " " & TimeOfDay & "  " & log_string
        My.Application.Log.WriteEntry(log_string, TraceEventType.Information)
        ' Append mode creates log.txt in the application directory when missing and adds one line
        ' per call.
        fs = New IO.FileStream(My.Application.Info.DirectoryPath & "\log.txt", IO.FileMode.Append, IO.FileAccess.Write)
        f = New IO.StreamWriter(fs)
        f.WriteLine(log_string)
        f.Close()
        fs.Close()

debug_log_exit:
        Exit Sub
debug_log_error:
        If Not fs Is Nothing Then fs.Close()
        Select Case Err.Number
            Case Else
                MsgBox(Err.Number & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "debug_log")
                Resume debug_log_exit
        End Select
        Resume debug_log_exit
    End Sub
    Public Structure string_struct
        Dim str_Renamed As String
    End Structure

End Module
