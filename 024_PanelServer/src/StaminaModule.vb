Option Strict Off
Option Explicit On
Imports PanelSpecifics
Module StaminaModule
	
    '------------------------------------------------------------------------------------------------------
    Public Declare Function WaitForSingleObject Lib "kernel32" (ByVal hObject As Integer, ByVal mSec As Integer) As Integer

    '------------------------------------------------------------------------------------------------------
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hAny As Integer) As Integer

    '------------------------------------------------------------------------------------------------------
    Public Declare Function GetExitCodeThread Lib "kernel32" (ByVal hThread As Integer, ByRef ExitVal As Integer) As Integer

    ''' <summary>
    ''' Fixed length of shOrigFile below; the VBFixedString and MarshalAs sizes both take it, so a
    ''' change here changes the stored and marshalled size of DxSplitHeaderType.
    ''' </summary>
    Const Segment_Size As Integer = 234

    Structure DxSplitHeaderType
        Dim shHeaderSize As Short
        Dim shSegmentNum As Short
        Dim shSegmentSize As Integer
        Dim shMergedPos As Integer
        Dim shTimeStamp As Date
        Dim shTotalSegs As Short
        ''' <summary>
        ''' Both attributes use Segment_Size so that file I/O and interop see the same fixed length
        ''' of 234 chars.
        ''' </summary>
        <VBFixedString(Segment_Size), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=Segment_Size)> Dim shOrigFile() As Char
    End Structure 'DxSplitHeaderType

    '---------------------------------------------------------------------------------------------------------------------
    '    Stamina32_Dx32Type
    '
    Structure Stamina32_Dx32Type
        ''' <summary>
        ''' Every field is a VB.NET Long, 8 bytes. In this module only Gen1 is read, by DxArrayFill.
        ''' </summary>
        Dim Bytes As Long
        Dim Callback1 As Long
        Dim Callback2 As Long
        Dim CaseSens As Long
        Dim Collate As Long
        Dim Count As Long
        Dim Drive As Long
        Dim FirstElement As Long
        Dim Gen1 As Long
        Dim Gen2 As Long
        Dim Gen3 As Long
        Dim Gen4 As Long
        Dim Gen5 As Long
        Dim Gen6 As Long
        Dim LastElement As Long
        Dim Pointer1 As Long
        Dim Pointer2 As Long
        Dim Range As Long
        Dim Verify As Long
        Dim WildCard As Long
    End Structure


	'------------------------------------------------------------------------------------------------------
	''' <summary>
	''' Stamin32's DxStrToArray, in managed code: the string's characters go into the byte array from element 0, as
	''' many as it holds; returns the count copied.
	''' </summary>
	Function DxStrToArray(ByVal Lin As String, ByRef Ary() As Byte) As Integer
		Dim i As Integer
		For i = 0 To Math.Min(Len(Lin), Ary.Length) - 1
			Ary(i) = AscW(Lin.Chars(i)) And &HFF
		Next
		DxStrToArray = i
	End Function

    ''' <summary>
    ''' Only the one element at index is written, so IntegerVar must lie in 0 to 255. Any other
    ''' value raises an overflow, which is shown in a message box, and the element keeps its old
    ''' value.
    ''' </summary>
    Sub DxBAPutI(ByRef ByteArrayElement() As Byte, ByRef index As Integer, ByRef IntegerVar As Integer)
        '--------------------------------------------------------------------------------
        'This INTERNAL routine is similar to DxPutI but puts the integer variable
        'into the Byte Array element specified.
        '--------------------------------------------------------------------------------

		Try
            ByteArrayElement(index) = IntegerVar
		Catch myExcept As Exception
			System.Windows.Forms.MessageBox.Show(myExcept.Message & " in DxBAPutI")
		End Try
    End Sub
	
	
	Function DxArrayFill(ByRef Ary() As Byte, ByRef Options As Stamina32_Dx32Type) As Integer
		'--------------------------------------------------------------------------------
		'This routine fills byte array elements with the fill character.  The only real
		'difference between this and VB's Fix is that it only handles "string" types of
		'variables and it gives us more control over the fill values.  Here the fill
		'data comes from the DxGen1 property.
		'--------------------------------------------------------------------------------
		Dim i As Integer
		
		Try
			' An empty array skips the loop. Gen1 must lie in 0 to 255 or the first element raises
			' an overflow and nothing is filled.
			For i = 0 To Ary.Length - 1
				Ary(i) = Options.Gen1
			Next 
		Catch myExcept As Exception
			MessageBox.Show("DxArrayFill " & myExcept.Message)
		End Try
	End Function

    ''' <summary>
    ''' Overwrites in place rather than inserting; DataArray keeps its length. Example: Position 10
    ''' with a 4-byte ArrayToInsert writes elements 10 to 13, so Position plus that length must not
    ''' exceed DataArray.Length.
    ''' </summary>
    Sub DxBAPutMid(ByRef DataArray() As Byte, ByRef ArrayToInsert() As Byte, ByRef Position As Long)
        '--------------------------------------------------------------------------------
        'This INTERNAL routine takes the input Byte Array and inserts the specified
        'array INTO it at the position specified.
        '--------------------------------------------------------------------------------

        Dim ArraySize As Integer
        Dim index2 As Integer
        Dim index As Integer


        Try
            index2 = 0

            ' A Nothing ArrayToInsert leaves DataArray unchanged.
            If Not ArrayToInsert Is Nothing Then
                ' Last target index, inclusive.
                ArraySize = Position + ArrayToInsert.Length - 1

                For index = Position To ArraySize
                    ' If the range runs past the end, the elements before the failing index are
                    ' already written when the error is shown.
                    DataArray(index) = ArrayToInsert(index2)
                    index2 = index2 + 1
                Next
            End If
        Catch myExcept As Exception
            MessageBox.Show("DxBAPutMid " & myExcept.Message)
        End Try
    End Sub


    '------------------------------------------------------------------------------------------------------
	Sub DxBAPutD(ByRef DataArray() As Byte, ByRef index As Integer, ByRef DoubleVar As Double)
		'--------------------------------------------------------------------------------
		'This INTERNAL routine is similar to DxPutD but puts the double variable
		'into the Byte Array at the position specified.
		'--------------------------------------------------------------------------------
		
		Dim DxArray() As Byte
		Dim i As Integer
		
		Try
			' Always 8 bytes in the machine's byte order. Example: index 4 fills elements 4 to 11.
			DxArray = BitConverter.GetBytes(DoubleVar)
			
			If DxArray.Length > 0 Then
				i = 0
				For i = 0 To DxArray.Length - 1
					DataArray(index + i) = DxArray(i)
				Next 
			End If
		Catch myExcept As Exception
			MessageBox.Show(myExcept.Message)
		End Try
	End Sub
	
	
	'------------------------------------------------------------------------------------------------------
	Sub DxBAPutL(ByRef DataArray() As Byte, ByRef index As Integer, ByRef IntVar As Integer)
		'--------------------------------------------------------------------------------
		'This INTERNAL routine is similar to DxPutI but puts the integer variable
		'into the Byte Array at the position specified.
		'--------------------------------------------------------------------------------
		
		Dim DxArray() As Byte
		Dim i As Integer
		
		Try
			' Always 4 bytes in the machine's byte order. Errors are swallowed without notice, and
			' an overrun leaves the bytes before it written.
			DxArray = BitConverter.GetBytes(IntVar)
			
			If DxArray.Length > 0 Then
				i = 0
				For i = 0 To DxArray.Length - 1
					DataArray(index + i) = DxArray(i)
				Next 
			End If
		Catch myExcept As Exception
		End Try
	End Sub
	
	
	'------------------------------------------------------------------------------------------------------
	Function DxBACvi(ByVal ByteArray() As Byte, ByVal index As Integer) As Integer
		'--------------------------------------------------------------------------------
		'This INTERNAL routine is similar to DxCvi but performs the conversion on bytes
		'available in a Byte Array at the position specified.  The length of a DxInt
		'is always 2 bytes.
		'--------------------------------------------------------------------------------
		
		Try
			' Reads 2 bytes as a signed value, so index + 2 must not exceed the array length.
			' Example: bytes FF FF give -1, not 65535.
			DxBACvi = BitConverter.ToInt16(ByteArray, index)
			Exit Function
		Catch myExcept As Exception
			System.Windows.Forms.MessageBox.Show(myExcept.Message & " in DxBACvi")
			Throw
		End Try
	End Function
	
	
	'------------------------------------------------------------------------------------------------------
	Function DxBACvd(ByVal ByteArray() As Byte, ByVal index As Integer) As Double
		'--------------------------------------------------------------------------------
		'This INTERNAL routine is similar to DxCvi but performs the conversion on bytes
		'available in a Byte Array at the position specified.
		'--------------------------------------------------------------------------------
		
		Try
			' Reads 8 bytes, so index + 8 must not exceed the array length.
			DxBACvd = BitConverter.ToDouble(ByteArray, index)
			Exit Function
		Catch myExcept As Exception
			System.Windows.Forms.MessageBox.Show(myExcept.Message & " in DxBACvi")
		End Try
	End Function
	
	'------------------------------------------------------------------------------------------------------
	Function DxBACvl(ByVal ByteArray() As Byte, ByVal index As Integer) As Long
		'--------------------------------------------------------------------------------
		'This INTERNAL routine is similar to DxCvi but performs the conversion on bytes
		'available in a Byte Array at the position specified.
		'--------------------------------------------------------------------------------
		
		Try
			DxBACvl = BitConverter.ToInt32(ByteArray, index)
			Exit Function
		Catch myExcept As Exception
			System.Windows.Forms.MessageBox.Show(myExcept.Message & " in DxBACvl")
		End Try
	End Function

    Function DxBACvInt32(ByVal ByteArray() As Byte, ByVal index As Integer) As Long
        '--------------------------------------------------------------------------------
        'This INTERNAL routine is similar to DxCvi but performs the conversion on bytes
        'available in a Byte Array at the position specified.
        '--------------------------------------------------------------------------------

        Try
            ' Reads 4 bytes as a signed 32-bit value and widens it to Long. Negative values stay
            ' negative.
            DxBACvInt32 = BitConverter.ToInt32(ByteArray, index)
            Exit Function
        Catch myExcept As Exception
            System.Windows.Forms.MessageBox.Show(myExcept.Message & " in DxBACvl")
        End Try
    End Function

    ''' <summary>
    ''' StartPos is zero-based. Example: StartPos 3 and NumToExtract 4 return a new array holding
    ''' elements 3 to 6. On any error the result is Nothing.
    ''' </summary>
    Function DxBAMidStr(ByVal SourceArray() As Byte, ByVal StartPos As Long, ByVal NumToExtract As Long) As Byte()
        '--------------------------------------------------------------------------------------------------------------------
        'This INTERNAL routine works like the Midstr$ function but it returns an array
        'of bytes.
        '--------------------------------------------------------------------------------------------------------------------

        Dim TempArray() As Byte
        Dim ArraySize As Integer
        Dim index2 As Integer
        Dim index As Integer


        Try
            index2 = 0
            ' With NumToExtract 0 this gives an empty array and the loop does not run, so an empty
            ' array is returned.
            ReDim TempArray(NumToExtract - 1)
            ArraySize = StartPos + NumToExtract - 1

            For index = StartPos To ArraySize
                TempArray(index2) = SourceArray(index)
                index2 = index2 + 1
            Next

            DxBAMidStr = TempArray
        Catch myExcept As Exception
            Throw
        End Try

    End Function

End Module
