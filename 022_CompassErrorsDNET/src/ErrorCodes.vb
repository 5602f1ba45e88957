''' <summary>
''' Wraps kernel32 calls for the machine name, the tick count and debugger output, and builds
''' helpers on them for session strings, trace messages and application-log entries. FormatSession
''' calls GetComputerName and GetTickCount to make its string. The error enum groups its numbers
''' into blocks by area.
''' </summary>
Module ErrorCodes
	Private Declare Function GetComputerNameAPI Lib "kernel32"  Alias "GetComputerNameA"(ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
	Private Declare Function GetTickCount Lib "kernel32" () As Integer
	' Sends a message to the Debug window
	Private Declare Sub OutputDebugString Lib "kernel32" Alias "OutputDebugStringA" (ByVal lpOutputString As String)


	''' <summary>
	''' Members without a value count up from the one before, so ERR_INVALID_ACCOUNT_ID is 701 and
	''' ERR_COULD_NOT_DELETE_RECORD is 706; these values match the same-named codes in clsAppError.
	''' </summary>
	Enum XCOMPASS_ERROR_CODES
		ERR_NO_DATABASE_CONNECTION = 516
		RET_INVALID_OPERATOR_NAME = 600
        RET_MAX_RETRIES_EXCEEDED = 601
        RET_INVALID_PASSWORD = 602
        RET_INVALID_DOWNLOAD_DATABASE = 603
        ERR_OPERATOR_NOT_VALID = 604
        ERR_NO_SUBSCRIBER_DATA = 700
		ERR_INVALID_ACCOUNT_ID
		ERR_INVALID_ACCOUNT_NUMBER_SIZE
		ERR_DUPLICATE_ACCOUNT
		ERR_CANNOT_UPDATE_FIELD
        ERR_CANNOT_UPDATE
        ERR_COULD_NOT_DELETE_RECORD
    End Enum

	Public Function GetComputerName() As String
		Dim name As String
		Dim lenname As Integer
		' The API writes into this 256-space buffer and, on success, resets lenname to the
		' characters copied, which Left keeps; on failure the result is the empty string.
		name = Space(256)
		lenname = Len(name)
		If GetComputerNameAPI(name, lenname) Then
			GetComputerName = Left(name, lenname)
		Else
			GetComputerName = ""
		End If
	End Function
	Public Sub DebugMessage(ByVal TraceMessage As String)
        OutputDebugString(Now & " " & TraceMessage & vbCrLf)
	End Sub

	Public Function FormatSession(ByVal Source As String) As String
		' Joins the source, the machine name and the millisecond tick count with hyphens, e.g.
		' "Login", "PC1", 12345 gives "Login-PC1-12345".
		FormatSession = Source & "-" & GetComputerName & "-" & CInt(GetTickCount())
	End Function
	''' <summary>
	''' ErrSeverity is passed as the TraceEventType of the entry; the text puts number, description,
	''' source and notes each under its own label, separated by blank lines.
	''' </summary>
	Public Sub LogError(ByRef ErrNbr As Integer, ByRef Source As String, ByRef Description As String, Optional ByRef notes As String = "", Optional ByRef ErrSeverity As Integer = TraceEventType.Information)
		My.Application.Log.WriteEntry(vbCrLf & "An error has occured in FMStocks 2000" & vbCrLf & "Error Number:" & ErrNbr & vbCrLf & vbCrLf & "Description:" & vbCrLf & Description & vbCrLf & vbCrLf & "Source: " & vbCrLf & Source & vbCrLf & vbCrLf & "Notes: " & vbCrLf & notes, ErrSeverity)

    End Sub
End Module
