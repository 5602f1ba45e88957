Option Explicit On
Option Strict Off

Imports Stamina
Imports ADODB

Module StaminaModule

	Declare Function WaitForSingleObject Lib "kernel32" (ByVal hObject As Integer, ByVal mSec As Integer) As Integer
	Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef Target As Object, ByRef Source As Object, ByVal cbLength As Integer)
	Declare Function CloseHandle Lib "kernel32" (ByVal hAny As Integer) As Integer
	Declare Function GetExitCodeThread Lib "kernel32" (ByVal hThread As Integer, ByRef ExitVal As Integer) As Integer


'  ParmList:: Not in Library
'  Abstract:: AppendArray(Ary,FileName,Options) - Appends an Array to a Disk File
'    Append an array to a disk file. If the file doesn't exist it will be created.
'  ParmList:: Not in Library
'    Ary:: array data is coming From, One Dimensional Only
'    FileName:: File to append array to.
'    Options:: array of type Dx32Type.
'  Abstract:: MakeOLEStr(PtrToCStr) - converts C string pointer to OLE string.
'    Converts pointer to C zero terminated string to VB wide character array.  This
'    function is used by controls whose methods or properties return pointers to C
'    zero terminated strings.
'  ParmList:: Not in Library
'    PtrToCStr:: Pointer to a C zero terminated string.
	Declare Function DxAppendArray Lib "Stamin32" (ByRef Ary() As Object, ByVal FileName As String, ByRef Options As Dx32Type) As Integer
	Declare Function DxArrayBoxC Lib "Stamin32" (ByRef Ary() As String, ByVal CombinedBounds As Integer, ByVal Hwnd As Integer) As Integer
	Declare Function DxArrayBoxL Lib "Stamin32" (ByRef Ary() As String, ByVal CombinedBounds As Integer, ByVal Hwnd As Integer) As Integer
	Declare Function DxArrayCopy Lib "Stamin32" (ByRef Source() As Object, ByRef Target() As Object) As Integer
	Declare Function DxArrayDelete Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxArrayDelta Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxArrayDimmed Lib "Stamin32" (ByRef Ary() As Object) As Integer
	Declare Function DxArrayFill Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxArrayInsert Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxArrayInstr Lib "Stamin32" (ByRef Ary() As String, ByVal Srch As String, ByRef Options As Dx32Type) As Integer
	Declare Function DxArrayMBF Lib "Stamin32" (ByRef Ary() As Object, ByRef KeyAry() As DxKeyType) As Integer
	Declare Function DxArrayScale Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxArrayScanNum Lib "Stamin32" (ByRef Ary() As Object, ByRef Element As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxArrayScanStr Lib "Stamin32" (ByRef Ary() As Object, ByVal Element As String, ByRef Options As Dx32Type) As Integer
	Declare Function DxAverageC Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Decimal
	Declare Function DxAverageFP Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Double
	Declare Function DxAverageI Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxCPUType Lib "Stamin32" () As String
	Declare Function DxCumulate Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxDriveStrings Lib "Stamin32" (ByRef Ary() As String) As Integer
	Declare Function DxFileLineIndex Lib "Stamin32" (ByVal FileName As String, ByRef Delim As Byte, ByRef Ary() As Object) As Integer
	Declare Function DxGetEnvironment Lib "Stamin32" (ByRef Ary() As String) As Integer
	Declare Function DxGetOpenFiles Lib "Stamin32" (ByVal Driv As String, ByRef Fils() As String) As Integer
	Declare Function DxHighest Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxInArray Lib "Stamin32" (ByRef Ary() As Object, ByRef Element As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxKeywordIndex Lib "Stamin32" (ByVal DataFile As String, ByVal KeyStr As String, ByRef IdxAry() As Object, ByVal Compar As Integer) As Integer
	Declare Function DxLowest Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxMakeOLEStr Lib "Stamin32" (ByVal PtrToCStr As Object) As String
	Declare Function DxParityClear Lib "Stamin32" (ByVal DataStr As String) As String
	Declare Function DxParitySet Lib "Stamin32" (ByVal DataStr As String, ByVal SetToOdd As Boolean) As String
	Declare Function DxParseBuffer Lib "Stamin32" (ByVal lpBuffer As Integer, ByRef Ary() As String) As Integer
	Declare Function DxPathFromTree Lib "Stamin32" (ByRef Ary() As DxFileInfoType, ByVal Indx As Integer) As String
	Declare Function DxReadArray Lib "Stamin32" (ByRef Ary() As Object, ByVal FileName As String, ByRef Options As Dx32Type) As Integer
	Declare Function DxRemoveStr Lib "Stamin32" (ByVal Lin As String, ByVal Remov As String, ByVal CaseSens As Integer) As String
	Declare Function DxReplaceStr Lib "Stamin32" (ByVal Lin As String, ByVal OldStr As String, ByVal NewStr As String, ByVal CaseSens As Integer) As String
	Declare Function DxRound Lib "Stamin32" (ByVal Numeric As String, ByVal Places As Integer) As String
	Declare Function DxSciToDec Lib "Stamin32" (ByVal SciString As String) As String
	Declare Function DxSearchMemory Lib "Stamin32" (ByRef ToFind As Object, ByRef addr As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxSpecParse Lib "Stamin32" (ByRef Ary() As String, ByRef Spec As String) As Integer
	Declare Function DxSortArray Lib "Stamin32" (ByRef Ary() As Object, ByRef Indx As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxSortArrayMulti Lib "Stamin32" (ByRef TAry() As Object, ByRef Indx As Object, ByRef KAry() As DxKeyType, ByRef Options As Dx32Type) As Integer
	Declare Function DxStdDev Lib "Stamin32" (ByRef Arry() As Object, ByRef Options As Dx32Type) As Double
	Declare Function DxStrFromArray Lib "Stamin32" (ByRef Ary() As Byte, ByVal Limit As Integer) As String
	Declare Function DxStrFromArrayW Lib "Stamin32" (ByRef Ary() As Object, ByVal Limit As Integer) As Object
	Declare Function DxStrToArray Lib "Stamin32" (ByVal Lin As String, ByRef Ary() As Object) As Integer
	Declare Function DxStrToArrayW Lib "Stamin32" (ByRef Lin As Object, ByRef Ary() As Object) As Integer
	Declare Function DxTotalC Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Decimal
	Declare Function DxTotalFP Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Double
	Declare Function DxTotalI Lib "Stamin32" (ByRef Ary() As Object, ByRef Options As Dx32Type) As Integer
	Declare Function DxUsing Lib "Stamin32" (ByVal Number As String, ByVal SFormat As String, ByVal FillChar As Integer, ByVal UseLocale As Integer) As String
	Declare Function DxWindowStrings Lib "Stamin32" (ByVal ThreadID As Integer, ByRef StrAry() As String) As Integer
	Declare Function DxWriteArray Lib "Stamin32" (ByRef Ary() As Object, ByVal FileName As String, ByRef Options As Dx32Type) As Integer
	Declare Function DxXCrypted Lib "Stamin32" (ByVal Txt As String, ByVal Key As String, ByVal offset As Integer) As String

	Public Structure DxSplitHeaderType
		Dim shHeaderSize As Short
		Dim shSegmentNum As Short
		Dim shSegmentSize As Integer
		Dim shMergedPos As Integer
		Dim shTimeStamp As Date
		Dim shTotalSegs As Short
		<VBFixedString(234), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=234)> Dim shOrigFile() As Char
	End Structure

	Declare Function MKI Lib "Stamin32" (ByVal a As Short) As String
	Declare Function MKL Lib "Stamin32" (ByVal l As Integer) As String
	Declare Function MKS Lib "Stamin32" (ByRef s As Single) As String
	Declare Function MKD Lib "Stamin32" (ByRef d As Double) As String
	Declare Function MKC Lib "Stamin32" (ByRef C As Decimal) As String
	Declare Function MKSMBF Lib "Stamin32" (ByRef Float As Single) As String
	Declare Function MKDMBF Lib "Stamin32" (ByRef Doubl As Double) As String

	Declare Function DxReplaceChar Lib "Stamin32" (ByVal TextLine As String, ByVal OldChar As Long, ByVal NewChar As Long) As String
	Declare Function DxReplaceStr2 Lib "Stamin32" (ByVal TextLine As String, ByVal OldChar As String, ByVal NewChar As String, ByVal CaseSens As Long) As String


End Module
