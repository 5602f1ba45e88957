' Declares the native entry points that other code uses: kernel32 calls for waiting on a handle,
' copying memory, closing handles and reading a thread's exit code, and Stamin32 calls for filling
' and scanning arrays and for converting between strings and arrays. It also defines the
' fixed-layout header record for a split-file segment. DxHexStr is implemented in managed code
' rather than imported from the library.
Option Explicit
Module StaminaModule
	
	''' <summary>
	''' mSec is the wait timeout in milliseconds, and the return value reports how the wait ended.
	''' </summary>
	Public Declare Function WaitForSingleObject Lib "kernel32" (ByVal hObject As Integer, ByVal mSec As Integer) As Integer
	Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef Target As Object, ByRef Source As Object, ByVal cbLength As Integer)
	Public Declare Function CloseHandle Lib "kernel32" (ByVal hAny As Integer) As Integer
	''' <summary>
	''' The exit code is written back through ExitVal; the function result only reports whether the
	''' call succeeded.
	''' </summary>
	Public Declare Function GetExitCodeThread Lib "kernel32" (ByVal hThread As Integer, ByRef ExitVal As Integer) As Integer
	
	Public Structure DxSplitHeaderType
		Dim shHeaderSize As Short
		Dim shSegmentNum As Short
		Dim shSegmentSize As Integer
		Dim shMergedPos As Integer
        Dim shTimeStamp As Date
		Dim shTotalSegs As Short
		''' <summary>
		''' The original file name is marshalled inline as a fixed block of 234 characters.
		''' </summary>
		<VBFixedString(234), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=234)> Public shOrigFile() As Char
	End Structure
	
	'Array Fill
	Public Declare Function DxArrayFill Lib "Stamin32" (ByRef Ary() As Byte, ByRef Options As Stamina.Dx32Type) As Integer
	Public Declare Function DxArrayScanNum Lib "Stamin32" (ByRef Ary() As Object, ByRef Element As Object, ByRef Options As Stamina.Dx32Type) As Integer

	'String/Array conversions
	Public Declare Function DxStrFromArray Lib "Stamin32" (ByRef Ary() As Object, ByVal Limit As Integer) As String
	Public Declare Function DxStrToArray Lib "Stamin32" (ByVal Lin As String, ByRef Ary() As Object) As Integer
	Public Declare Function DxStrToArrayW Lib "Stamin32" (ByRef Lin As Object, ByRef Ary() As Object) As Integer
	Public Declare Function DxRemoveStr2 Lib "Stamin32" (ByRef Lin As String, ByVal Remove As String, ByVal CaseSens As Long) As String

	'String formatting
	Public Function DxHexStr(ByVal Value As Long, ByVal Flags As Long) As String
		Return Hex(Value)
	End Function
	
End Module
