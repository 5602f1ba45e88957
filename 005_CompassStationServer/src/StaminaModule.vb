Option Strict Off
Option Explicit On
''' <summary>
''' Helpers that pack and unpack byte arrays for the Stamin32 library. Positions in these arrays are
''' zero-based.
''' </summary>
Module StaminaModule

    'Header of one segment of a split file
    Public Structure DxSplitHeaderType
        Dim shHeaderSize As Short  'Length of this header in bytes
        Dim shSegmentNum As Short  'File segment order number
        Dim shSegmentSize As Integer  'Length of the fragment of data in this segment in bytes
        Dim shMergedPos As Integer  'Position in bytes within the file this part is going to
        Dim shTimeStamp As Date  'Time when this file is split
        Dim shTotalSegs As Short  'Total number of segments
        ''' <summary>
        ''' VBFixedString and MarshalAs together keep this name at exactly 234 characters, so the
        ''' marshalled header has a fixed length.
        ''' </summary>
        <VBFixedString(234), _
       System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=234)> Public shOrigFile() As Char 'Name of the original file
    End Structure

    'This function waits until the object is signalled or the time-out elapses.
    Public Declare Function WaitForSingleObject Lib "kernel32" (ByVal hObject As Integer, ByVal mSec As Integer) As Integer

    'This function copies the memory to a new variable.
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef Target As Object, ByRef Source As Object, ByVal cbLength As Integer)

    'this function closes an open handle.
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hAny As Integer) As Integer

    'this function gets the exit code of the current thread
    Public Declare Function GetExitCodeThread Lib "kernel32" (ByVal hThread As Integer, ByRef ExitVal As Integer) As Integer

    'This function takes as its first parameter a byte array
    'that is to be filled to capacity with its options. This
    'function is used after calling a function where the
    'dimension of an array is unknown. For example,
    '"DxGetOptionCategory" requires the user define one with
    'a specific size. DxArrayFill fills the byte array to
    'capacity with whatever options are available.
    'NOTE:  this function is to be used for fixed length fields only
    '       DO not use for variable length fields.
    Public Declare Function DxArrayFill Lib "Stamin32" Alias "DxArrayFill" (ByRef Ary() As Byte, ByRef Options As Stamina.Dx32Type) As Integer

    'This function takes as its second parameter a string
    'count which, in this case, is a string containing a
    'variable number of null-terminated ("C" style)
    'substrings. This function returns those substrings
    'in an array of type string.
    'If iCount is returned with a value of zero, the function
    'has failed. In the case of Visual Basic, information about
    'the error is available as a message string through the
    'API function "DxGetLastErrorMsg."
    Public Declare Function DxStrFromArray Lib "Stamin32" Alias "DxStrFromArray" (ByRef Ary() As Byte, ByVal Limit As Integer) As String

    'This function takes as its first parameter a string
    'that contains one or more (or a "list") of substrings
    'each terminated by a "C" style null-terminator.
    'This string is to "be divided into substrings" and
    'each substring is to be allocated into a zero-based
    'array of type Variant. This function returns this array.
    'If the integer value of the second parameter is returned
    'with a value of zero, the function has failed. If any
    'substrings are not separated by nulls or are not properly
    'terminated, the data contained in the Variant array
    'will be misleading.
    'This function is identical to the C/C++ version except
    'that the second parameter is called a Variant (VT_Variant)
    'consisting of an array of Variants.
    'In the C DLL this function takes as its second parameter
    'a pointer to an array of pointers to strings. The type
    'input is the type output in Visual Basic. The pointer
    'to the array of pointers to strings is replaced by the
    'array (Variant) itself. The array contains one or more
    'substrings which are output from the string in the form
    'of a Variant.
    'If iCount is returned with a value of zero, the function
    'has failed. In the case of Visual Basic, information about
    'the error is available as a message string through the
    'API function "DxGetLastErrorMsg."
    Public Declare Function DxStrToArray Lib "Stamin32" Alias "DxStrToArray" (ByVal Lin As String, ByRef Ary() As Object) As Integer

    'This function is identical to the C/C++ version except
    'that the second parameter is called a Variant (VT_Variant)
    'consisting of an array of Variants.
    'This function converts a wide string into an array of wide
    'strings. A wide string consists of a string of wide characters
    'that the user wishes to divide into substrings. Each substring
    'is terminated with a NULL "wide" character, a character containing
    'only zeroes. Each substring is individually allocated within
    'the Variant array and the address of this variant array is
    'returned in the pAry_Output_Variant parameter.
    Public Declare Function DxStrToArrayW Lib "Stamin32" Alias "DxStrToArrayW" (ByRef Lin As Object, ByRef Ary() As Object) As Integer

    'This function inserts characters ( data ) from one array
    'into a second array.
    ' The parameters are:
    ' 1. the array to insert the data into,
    ' 2. the data to insert,
    ' 3. the starting point in the first array for insertion
    ' (array beginning with 0).
    Public Sub DxBAPutMid(ByRef DataArray() As Byte, ByRef ArrayToInsert() As Byte, ByRef Position As Long)

        ' Writes bytes DataArray(Position) through DataArray(Position + ArrayToInsert.Length - 1).
        ' DataArray must already be that long.
        Dim EndAt As Integer
        Dim Offset As Integer
        Dim ctr As Integer

        Try
            'set an offset
            Offset = 0
            ' When there is no array, DataArray is left unchanged. An empty array also writes
            ' nothing, because EndAt falls below Position.
            If ArrayToInsert Is Nothing Then Exit Sub
            ' Position 4 with 3 bytes gives EndAt 6, so indices 4, 5 and 6 are written.
            EndAt = Position + ArrayToInsert.Length - 1
            'loop through the array you are trying to load
            For ctr = Position To EndAt
                'load the character from characters to insert
                DataArray(ctr) = ArrayToInsert(Offset)
                'increment offset, ready for next character to add
                Offset = Offset + 1
            Next
        Catch ex As Exception
            ' If DataArray is too short, the bytes before the failing index are already written.
            ' The error is shown, not raised to the caller.
            MessageBox.Show("DxBAPutMid " & ex.Message)
        End Try


    End Sub

    'This function copies an integer value to a position in a byte array
    ' The parameters are:
    ' 1. the byte array (ByRef to show that it is being changed)
    ' 2. the Integer to insert into the array (ByRef)
    Public Sub DxBAPutI(ByRef ByteArrayElement() As Byte, ByRef index As Integer, ByRef IntegerVar As Integer)


        ' Only the one element at index is written, so IntegerVar must fit a byte (0 to 255).
        ByteArrayElement(index) = IntegerVar

    End Sub


    'This function reads a 16-bit integer value from a position in a byte array
    ' The parameters are:
    ' 1. the byte array (ByVal from the calling function)
    ' 2. the position in the array where the value is held.
    Public Function DxBACvi(ByVal ByteArray As Byte(), ByVal index As Integer) As Integer

        Try
            ' Reads two bytes, index and index + 1, in machine byte order, and sign-extends the
            ' result. On little-endian Windows, bytes &H34 &H12 give 4660 and bytes &HFF &HFF give
            ' -1.
            DxBACvi = BitConverter.ToInt16(ByteArray, index)
        Catch ex As Exception
            ' After the message is shown, the error is raised to the caller.
            MessageBox.Show(ex.Message + " in DxBACvi")
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns a new array of NumToExtract bytes copied from SourceArray, starting at StartPos.
    ''' StartPos 2 with NumToExtract 3 copies indices 2, 3 and 4.
    ''' </summary>
    Public Function DxBAMidStr(ByVal SourceArray() As Byte, ByVal StartPos As Long, ByVal NumToExtract As Long) As Byte()

        Try
            Dim Counter As Integer
            Dim TopPos As Integer
            Dim ctr As Integer
            Dim ArrayToSend() As Byte
            Counter = 0
            ' An upper bound of NumToExtract - 1 gives exactly NumToExtract elements. A count of 0
            ' gives an empty array, and the loop then copies nothing.
            ReDim ArrayToSend((NumToExtract) - 1)
            TopPos = (StartPos + NumToExtract - 1)
            For ctr = StartPos To TopPos
                ArrayToSend(Counter) = SourceArray(ctr)
                Counter = Counter + 1
            Next
            ' If the range runs past SourceArray, the exception is raised to the caller.
            Return ArrayToSend
        Catch ex As Exception
            Throw
        End Try
    End Function

  
    '  This function scans the Security Options arry to see if a 
    '  Option (i.e. 97 or 98 etc...) is present. If present, it returns
    '  its index value, else -1.
    Public Function DxArrayScanNum(ByVal SecurityOptions() As DBPanelServerDNET.Operator_Renamed.SecurityOptionProps, _
                                   ByVal option_id As Integer) As Integer

        ' Returns the index of the first entry whose option_id matches. It returns -1 when nothing
        ' matches, including for an empty array.
        Dim i As Integer

        Try
            i = 0
            For i = 0 To SecurityOptions.Length - 1
                If (SecurityOptions(i).option_id = option_id) Then
                    DxArrayScanNum = i
                    Exit Function
                End If
            Next
            DxArrayScanNum = -1
        Catch ex As Exception
            ' If SecurityOptions is Nothing, the failure lands here. The function then returns -1.
            MessageBox.Show(ex.Message)
            DxArrayScanNum = -1
        End Try

    End Function

End Module
