' Shared helpers for panel data: result and option flag values, a wrapper around a COM compression
' object, byte array copying and measuring, and timestamped lines appended to a log file. compress
' hands the segment to CompressUtil32's Comppl32Class and returns the output buffer, but passes
' short input through unchanged. array_length and debug_log use classic On Error handling: a
' missing array counts as length 0, and every other error is raised again to the caller. The
' module holds only constants, so each call stands on its own.
Option Strict Off
Option Explicit On
Imports PanelSpecifics
Imports CompressUtil32
Module Utility
	
	Structure string_struct
		Dim str_Renamed As String
	End Structure
	
	Public Const ERR_SERVER_BUSY As Integer = &H80010001
	Public Const LOAD_E2_VIEW_ONLY As Short = 0
	Public Const LOAD_ANY As Short = 1
	
	Public Const CR_COMPARE As Short = 1
	Public Const CR_CREATE As Short = 2
	''' <summary>
	''' RET_ values above zero are distinct powers of two, so one result can carry several at once
	''' and each is tested with And. For example, 32 Or 256 = 288 means changes exist and default
	''' data was used.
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
	
	''' <summary>
	''' CR_E2_ options are likewise single bits from 1 to 64 and can be combined with Or.
	''' </summary>
	Public Const CR_E2_CREATE As Short = 1
	Public Const CR_E2_COMPARE As Short = 2
	Public Const CR_E2_STORE_HISTORY As Short = 4
	Public Const CR_E2_STORE_CHANGES As Short = 8
	Public Const CR_PF_CLEAR As Short = 16
	Public Const CR_E2_DEFAULT_NO_VB As Short = 32
	Public Const CR_E2_CHANGE_EXISTS As Short = 64
	
	Public Const GFID_CSID As Short = 401
	Public Const GFID_PRIMARY_ACCT_NUM As Short = 875
	
	Public Declare Function EtCompress32 Lib "COMPPL32.DLL" Alias "EtCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer, ByVal CompSpeed As Short) As Integer
	Public Declare Function EtUnCompress32 Lib "COMPPL32.DLL" Alias "EtUnCompress" (ByVal SrcPtr As Integer, ByVal SrcLen As Integer, ByVal DestPtr As Integer, ByVal DestLen As Integer) As Integer
	Public Declare Function VarSegPtr Lib "COMPPL32.DLL" Alias "LSeg" (ByRef Variable As Byte) As Integer
	
	
	''' <summary>
	''' expected_length is ByRef and is overwritten with the input length plus 127. The caller's
	''' original value only decides whether compression is skipped.
	''' </summary>
	Public Function compress(ByRef e2_segment() As Byte, ByRef expected_length As Integer) As Byte()
		Dim compressed_data() As Byte
		Dim holding_length As Integer
		
		On Error GoTo error_handler
		holding_length = expected_length
		' CompUtil holds 128 byte segments in a cache.  We need to allow for
		' at least two more segments worth of data storage in the caching mechanism.
		expected_length = e2_segment.Length + 128 - 1
		' ReDim takes an upper bound, so a 200-byte segment gives expected_length 327 and a
		' 328-element output buffer. The buffer is returned at that full size and is not trimmed
		' to the compressed length.
		ReDim compressed_data(expected_length)
		
		' return if data is less than 14 bytes as the compression objects
		' appears to choke for less than 14 bytes of data
		If holding_length < 14 Then
			compress = e2_segment
			Exit Function
		End If
		
		Dim mpCompObject As New CompressUtil32.Comppl32Class
        CType(mpCompObject, CompressUtil32._Comppl32).CompressData(e2_segment, compressed_data)
		mpCompObject = Nothing 'Release the memory.
		Dim retCode As Short = 0
Normal: 
		compress = compressed_data
		Exit Function
' On failure a message box is shown and the function result is left unset, so it returns Nothing.
error_handler: 
		Windows.Forms.MessageBox.Show(Err.Description)
        Exit Function
	End Function
	
	''' <summary>
	''' newCopy is ByRef, so the caller's variable is replaced by the array CopyArray returns rather
	''' than filled in place.
	''' </summary>
	Public Sub ByteCopy(ByRef oldCopy() As Byte, ByRef newCopy() As Byte)
		newCopy = Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(oldCopy)
	End Sub
	
	Public Function array_length(ByRef my_array() As Byte) As Integer
		'''''''''''''''''''''''''''''''''''''''''''''''''''''
		' array_length
		'
		'   -- INPUT:  my_array -- address of byte array whose length is to be determined
		'
		'   -- OUTPUT: integer value of length of byte array
		'
		On Error GoTo array_length_error
		' The line labelled 10 lets the handler use Erl to tell where an error came from. There,
		' UBound on an uninitialised array raises error 9, which is turned into length 0. Bounds 0
		' to 9 give 10.
		Dim arrLen As Integer
10:		arrLen = UBound(my_array) - LBound(my_array) + 1
		array_length = arrLen
		
		Exit Function
		
array_length_error: 
		' Any other error number is raised again with its number, source and description.
		Select Case Err.Number
			Case 9
				If Erl = 10 Then
					array_length = 0
					Exit Function
				Else
					Err.Raise(Err.Number, Err.Source, Err.Description)
				End If
			Case Else
				Err.Raise(Err.Number, Err.Source, Err.Description)
		End Select
	End Function
	
	Public Sub debug_log(ByRef log_string As String)
		On Error GoTo error_case
		
		Dim output_file As String
		Dim file_stream As System.IO.FileStream
		Dim write_stream As System.IO.StreamWriter
		Dim file_stream2 As System.IO.FileStream
		Dim write_stream2 As System.IO.StreamWriter
		
		' log_string is ByRef, so the caller's variable also gains the date and time prefix.
		log_string = CStr(Today) & " " & CStr(TimeOfDay) & "  " & log_string
		output_file = My.Application.Info.DirectoryPath & "\" & "log.txt"
		
		' The first open with OpenOrCreate only makes sure log.txt exists in the application
		' folder. The second open appends the line at the end.
		file_stream = New System.IO.FileStream(output_file, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite)
		write_stream = New System.IO.StreamWriter(file_stream)
		write_stream.Close()
		file_stream.Close()
		
		file_stream2 = New System.IO.FileStream(output_file, System.IO.FileMode.Append, System.IO.FileAccess.Write)
		write_stream2 = New System.IO.StreamWriter(file_stream2)
		write_stream2.WriteLine(log_string)
		write_stream2.Close()
		file_stream2.Close()
		
		
		Exit Sub
error_case: 
		' Closes the append stream if it was opened, then raises the error again for the caller.
		If Not file_stream2 Is Nothing Then file_stream2.Close()
		Select Case Err.Number
			Case Else
				Err.Raise(Err.Number, Err.Source, Err.Description)
		End Select
		Resume Next
	End Sub
End Module
