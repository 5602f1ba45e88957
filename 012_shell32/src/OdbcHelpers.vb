' Wraps raw ODBC API calls, declared at the end of the module, to run SQL statements, read column
' values and report driver diagnostics. It also holds helpers that quote SQL strings and convert
' between the ODBC timestamp structure and VB date doubles. The module-level environment and
' connection handles mHenv and hdbc are shared state: odbc_showError reads diagnostics from hdbc
' whenever it is given a zero statement handle. odbc_disconnect disconnects, frees the connection
' handle and only then frees the environment handle, zeroing each one. ODBC_Execute and
' odbc_executeInsert each allocate their own statement through mySQLAllocStmt and release it
' through mysqlFreeStmt before returning, sending failures to odbc_showError. Most routines trap
' runtime errors with On Error and report them through pseudoMsgBox or MsgBox instead of raising
' them.
Option Strict Off
Option Explicit On


Imports Microsoft.VisualBasic.Compatibility

Module OdbcHelpers

    '*****************************************************************************
    'Module:   MODULE12.BAS
    ' 
    'Purpose:  Contains ODBC helper routines
    '*****************************************************************************

    '*****************************************************************************
    '* MODULE-LEVEL VARIABLES
    '*****************************************************************************

	Public mHenv As Integer
	''' <summary>
	''' Shared connection handle. odbc_showError falls back to it when hstmt is 0, and
	''' odbc_disconnect frees it and sets it back to 0 so that later If hdbc tests skip it.
	''' </summary>
	Public hdbc As Integer
	''' <summary>
	''' When nonzero, odbc_disconnect calls SQLDisconnect first; it is cleared only after that call
	''' succeeds.
	''' </summary>
	Dim mODBCConnected As Short
    Public gDSN As String               'ODBC Data Source Name
    Public gODBC_Database As String         'ODBC Database. Not required for Progress
    ''' <summary>
    ''' gDSN, gODBC_Database and gConnect_out are emptied by odbc_disconnect only after a successful
    ''' SQLDisconnect.
    ''' </summary>
    Public gConnect_out As String
	'*****************************************************************************
	'* CONSTANTS
	'*****************************************************************************

	'variant types
	Private Const V_EMPTY As Short = 0
	Private Const V_NULL As Short = 1
	Private Const V_INTEGER As Short = 2
	Private Const V_LONG As Short = 3
	Private Const V_SINGLE As Short = 4
	Private Const V_DOUBLE As Short = 5
	Private Const V_CURRENCY As Short = 6
	Private Const V_DATE As Short = 7
	Private Const V_STRING As Short = 8

    'registry constants for retrieving the ODBC source
    Private Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    Private Const REGKEY_DOWNLOAD As String = "DownloadOS"
    Private Const DEFAULT_SQL_CONN_STRING As String = "DSN=SQLCompass;UID=sa;PWD=;"
    '*****************************************************************************
    'Function: GetTickCount_ODBC
    'Purpose: This function returns the millisecond counter.
    'Parameters:
    'Returns:  The number of milliseconds that have passed since Windows was started.
    '*****************************************************************************
    Public Declare Function GetTickCount_ODBC Lib "kernel32" Alias "GetTickCount" () As Integer

    Public Declare Function ReadFile Lib "kernel32" (ByVal hFile As Integer, ByRef lpBuffer As Object, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As Integer) As Integer

    ''' <summary>
    ''' Splits a VB date into the timestamp fields and sets the matching ODBC indicator: Len(ts) for
    ''' a real value, or -1 (SQL_NULL_DATA) when d is 0. The fraction field is never written here.
    ''' </summary>
    Sub odbc_DateToTimeStamp(ByVal d As Object, ByRef ts As GLOBAL_Renamed.TIMESTAMP_STRUCT, ByRef ts_ind As Short)

        On Error GoTo ODBC_DateToTimeStamp_Error

        ' A zero value means no date, so every field is zeroed and the indicator marks the value
        ' as null instead of converting it.
        If (d <> 0) Then
            ts.year_Renamed = Year(CDate(d))
            ts.Month_Renamed = Month(CDate(d))
            ts.Day_Renamed = Microsoft.VisualBasic.Day(CDate(d))
            ts.hour_Renamed = Hour(CDate(d))
            ts.minute_Renamed = Minute(CDate(d))
            ts.second_Renamed = Second(CDate(d))
            ts_ind = Len(ts)
        Else
            ts.year_Renamed = 0
            ts.Month_Renamed = 0
            ts.Day_Renamed = 0
            ts.hour_Renamed = 0
            ts.minute_Renamed = 0
            ts.second_Renamed = 0
            ' -1 is the same value as SQL_NULL_DATA, and odbc_dateToVB reads -1 back as 0.0.
            ts_ind = -1
        End If

ODBC_DateToTimeStamp_Return:
        Exit Sub
ODBC_DateToTimeStamp_Error:

        Call pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), 16 + 0, "odbc_DateToTimeStamp", 1)
        Resume ODBC_DateToTimeStamp_Return
    End Sub
    ''' <summary>
    ''' Reverses odbc_DateToTimeStamp and returns an OLE Automation date double. A -1 indicator
    ''' gives 0.0; otherwise the result is the whole-day number from DateSerial plus the day
    ''' fraction from TimeSerial.
    ''' </summary>
    Function odbc_dateToVB(ByRef ts As GLOBAL_Renamed.TIMESTAMP_STRUCT, ByRef ts_ind As Integer) As Double

        On Error GoTo ODBC_DateToVB_Error

        Dim ts_date As Date
        Dim ts_time As Date
        If ts_ind = -1 Then
            odbc_dateToVB = 0.0#
        Else
            ts_date = DateSerial(ts.year_Renamed, ts.Month_Renamed, ts.Day_Renamed)
            ts_time = TimeSerial(ts.hour_Renamed, ts.minute_Renamed, ts.second_Renamed)
            ' TimeSerial yields a time-only Date, and its ToOADate is just the day fraction. For
            ' example, 18:00:00 gives 0.75, which is added to the whole-day value of the date
            ' part.
            odbc_dateToVB = ts_date.ToOADate() + ts_time.ToOADate()
        End If

ODBC_DateToVB_Return:
        Exit Function

ODBC_DateToVB_Error:

        Call pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), 16 + 0, "odbc_dateToVB", 1)
        Resume ODBC_DateToVB_Return

    End Function

    ''' <summary>
    ''' Tears down the connection in the order ODBC requires: disconnect, then free the connection
    ''' handle, then free the environment handle. Each failure is shown, but the handle is still set
    ''' to 0 afterwards.
    ''' </summary>
    Public Sub odbc_disconnect()

        On Error GoTo ODBC_disconnect_Error

        Dim rc As Short
        Dim hstmt As Integer
        Dim odbcCall As String
        Dim obj As Integer
        If mODBCConnected Then
            rc = SQLDisconnect(hdbc)

            If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
                MsgBox(I18N(328, "Error Disconnecting from ODBC connection ") & vbNewLine & I18N(329, "SQLDisconnect returned ") & CStr(rc), MsgBoxStyle.Critical, "Form Query Unload")

                ' A zero statement handle makes odbc_showError read its diagnostic records from
                ' the connection handle hdbc.
                hstmt = 0
                odbcCall = "SQLDisconnect"

                obj = odbc_showError(hstmt, odbcCall)
            Else
                mODBCConnected = False
                gDSN = ""
                gODBC_Database = ""
                gConnect_out = ""
            End If
        End If

        If hdbc Then
            rc = SQLFreeHandle(SQL_HANDLE_DBC, hdbc)
            If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
                MsgBox(I18N(330, "Error Freeing ODBC connection handle") & vbNewLine & I18N(331, "SQLFreeConnect returned ") & CStr(rc), MsgBoxStyle.Critical, "Form Query Unload")

                hstmt = 0
                odbcCall = "SQLFreeHandle"

                obj = odbc_showError(hstmt, odbcCall)
            End If
            ' False converts to 0 here, and that is what stops a second call from freeing the
            ' handle again.
            hdbc = False

        End If

        If mHenv Then
            rc = SQLFreeHandle(SQL_HANDLE_ENV, mHenv)

            If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
                MsgBox(I18N(332, "Error Freeing ODBC environment handle") & vbNewLine & I18N(333, "SQLFreeHandle returned ") & CStr(rc), MsgBoxStyle.Critical, "Form Query Unload")

                hstmt = 0
                odbcCall = "SQLFreeHandle"

                obj = odbc_showError(hstmt, odbcCall)
            End If
            ' The environment handle is freed last because the connection handle belongs to it.
            mHenv = False

        End If

ODBC_disconnect_Return:
        Exit Sub
ODBC_disconnect_Error:

        Call pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), 16 + 0, "odbc_disconnect", 1)
        Resume ODBC_disconnect_Return
    End Sub

	'******************************************************************************
	' This functions executes a SQL statement with periodic calls to DoEvents and
	' beeps on each poll once 'beep_seconds' seconds have passed
	'******************************************************************************
    Function ODBC_ExecDirect_Asynchronous(ByVal hstmt As Integer, ByVal sql As String, ByVal beep_seconds As Short, ByVal poll_ms As Integer, ByRef execution_time_ms As Integer) As Short

        ' Runs sql in ODBC asynchronous mode, pumping Windows messages while the driver reports
        ' SQL_STILL_EXECUTING. It returns the final SQLExecDirect code, or -1 after a runtime
        ' error, and writes the elapsed milliseconds to execution_time_ms.
        On Error GoTo ExecDirectSQL_ExecDirect_Asynchronous_Error

        Dim sql_result, rc, ignore As Short

        Dim ticks, start_tick As Integer, last_beep_tick As Integer, beep_ms As Integer

        beep_ms = 1000 * beep_seconds
        start_tick = GetTickCount_ODBC
        last_beep_tick = start_tick
        ' Turns on async execution for this statement so that SQLExecDirect returns at once with
        ' SQL_STILL_EXECUTING; the result code is ignored.
        ignore = SQLSetStmtAttr(hstmt, SQL_ATTR_ASYNC_ENABLE, SQL_ASYNC_ENABLE_ON, 0)
        sql_result = SQLExecDirect(hstmt, sql, Len(sql))
        While sql_result = SQL_STILL_EXECUTING
            ' gSQLServerIsBusy is True only while DoEvents runs, so event handlers that fire
            ' during the wait can tell a statement is in progress.
            gSQLServerIsBusy = True
            System.Windows.Forms.Application.DoEvents()
            gSQLServerIsBusy = False
            ticks = GetTickCount_ODBC()
            ' poll periodically
            If (ticks - last_beep_tick >= poll_ms) Or (((ticks - start_tick) < poll_ms) And (ticks <> last_beep_tick)) Then
                last_beep_tick = ticks
                ' Beeps on every poll once more than beep_seconds have passed. With beep_seconds =
                ' 3, polls after 3000 ms beep.
                If (last_beep_tick - start_tick) > beep_ms Then Beep()
                ' With async enabled, calling SQLExecDirect again with the same arguments checks
                ' on the running statement rather than starting a new one.
                sql_result = SQLExecDirect(hstmt, sql, Len(sql))
            End If

        End While

        ' The measured time includes the time spent in DoEvents and between polls.
        execution_time_ms = GetTickCount_ODBC - start_tick
        ' Switches async off again so later calls on this statement handle run synchronously.
        ignore = SQLSetStmtAttr(hstmt, SQL_ATTR_ASYNC_ENABLE, SQL_ASYNC_ENABLE_OFF, 0)
ExecDirectSQL_ExecDirect_Asynchronous_Return:
        ODBC_ExecDirect_Asynchronous = sql_result

        Exit Function
ExecDirectSQL_ExecDirect_Asynchronous_Error:

        Call pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), 16 + 0, "ODBC_ExecDirect_Asynchronous", 1)
        sql_result = -1
        Resume ExecDirectSQL_ExecDirect_Asynchronous_Return

    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows on a newly allocated statement and writes SQLRowCount
    ''' to row_count. It returns 0 on success, otherwise the native error reported by
    ''' odbc_showError, or -1 when none is available.
    ''' </summary>
    Function ODBC_Execute(ByVal hdbc As Integer, ByVal sql As String, ByVal message As String, ByRef row_count As Integer) As Short

        On Error GoTo ODBC_CHECK_ERROR

        Dim rc As Short, hstmt As Integer
        Dim kludge As Short
        Dim odbcCall As String

        Dim obj As Integer

        ' Quoted literals longer than 255 characters are cut to 255 before the statement is sent.
        sql = ChkStrLen(sql)

        If hdbc = False Then
            Call pseudoMsgBox(I18N(334, "handle to odbc connection not set!"), 16, "ODBC_Execute", 0)
            Exit Function
        End If

        'Execute the SQL
32767:
        rc = mySQLAllocStmt(hdbc, hstmt)
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then

            odbcCall = "mysqlAllocStmt " & message

            obj = odbc_showError(0, odbcCall)
            ODBC_Execute = -1
        Else

32976:
            rc = SQLExecDirect(hstmt, sql, Len(sql))
32985:
            ' -2 is the ODBC invalid-handle code. kludge allows exactly one retry: a new statement
            ' is allocated and the statement runs again, and a second -2 goes through the normal
            ' error path.
            If rc = -2 Then
                If Not kludge Then
                    kludge = -1
                    hstmt = 0
                    GoTo 32767
                End If
            End If

            ' For text containing UPDATE, DELETE or INSERT anywhere, a no-data result (100) only
            ' means no rows matched, so it counts as success and continues to SQLRowCount. The
            ' test is a plain substring match, so a column named UPDATED also matches.
            If _
            (InStr(1, UCase(sql), "UPDATE") > 0 Or InStr(1, UCase(sql), "DELETE") > 0 _
             Or InStr(1, UCase(sql), "INSERT") > 0) And rc = SQL_NO_DATA_FOUND Then
            ElseIf rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then

                odbcCall = "SQLExecDirect " & message

                ' odbc_showError returns the last native error it read, so a nonzero value becomes
                ' the result code.
                obj = odbc_showError(hstmt, odbcCall)
                If obj Then
                    ODBC_Execute = CShort(obj)
                Else
                    ODBC_Execute = -1
                End If

                ' Skips the row count; the cleanup label still frees the statement.
                GoTo ODBC_CHECK_ERROR_RETURN
            End If

            ' Make sure we are not supposed to expect result data
            ' after this SQL statement (even an empty result).
            rc = SQLRowCount(hstmt, row_count)

            If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
                odbcCall = "SQLRowCount " & message

                obj = odbc_showError(hstmt, odbcCall)
                If obj Then
                    ODBC_Execute = CShort(obj)
                Else
                    ODBC_Execute = -1
                End If
            Else
                rc = mysqlFreeStmt(hstmt, 1)

                If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
                    odbcCall = "mysqlFreeStmt " & message

                    obj = odbc_showError(hstmt, odbcCall)
                Else
                    ODBC_Execute = 0
                End If
            End If
        End If


ODBC_CHECK_ERROR_RETURN:
        ' Every path that reaches this label frees the statement if one was allocated.
        If hstmt Then rc = mysqlFreeStmt(hstmt, 1)
        Exit Function

ODBC_CHECK_ERROR:
        Call pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), 16 + 0, "odbc_execute", 1)
        Resume ODBC_CHECK_ERROR_RETURN
    End Function

    ''' <summary>
    ''' Runs an insert and returns the new identity value in the same round trip by appending a
    ''' SELECT to the batch. The result is the return code of the last ODBC call made: 0 or 1 on
    ''' success, otherwise the code of the failing step.
    ''' </summary>
    Function odbc_executeInsert(ByVal hdbc As Integer, ByVal sql As String, ByVal error_msg As String, ByRef row_count As Integer, ByRef identity As Integer) As Short

        On Error GoTo ODBC_ExecuteInsert_Error

        Dim rc, rc1 As Short
        Dim hstmt As Integer
        Dim odbcCall As String
        ' Example: "INSERT INTO t (a) VALUES (1)" becomes "INSERT INTO t (a) VALUES (1) SELECT
        ' @@IDENTITY", a batch of two statements with two results.
        sql = sql + " SELECT @@IDENTITY"
        rc = mySQLAllocStmt(hdbc, hstmt)
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then

            odbcCall = "mysqlAllocStmt " & error_msg
            Dim obj As Integer
            obj = odbc_showError(hstmt, odbcCall)
            GoTo ODBC_ExecuteInsert_Error_Exit

        End If

        rc = SQLExecDirect(hstmt, sql, Len(sql))
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then

            odbcCall = "mysqlAllocStmt " & error_msg
            Dim obj As Integer
            obj = odbc_showError(hstmt, odbcCall)
            GoTo ODBC_ExecuteInsert_Error_Exit
        End If
        ' Make sure we are not supposed to expect result data
        ' after this SQL statement (even an empty result).
        rc = SQLRowCount(hstmt, row_count)

        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            Dim obj As Integer
            obj = odbc_showError(hstmt, error_msg)
            GoTo ODBC_ExecuteInsert_Error_Exit
        End If

        ' Moves from the insert's result to the SELECT's result set, which holds the identity
        ' value.
        rc = SQLMoreResults(hstmt)

        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            Dim obj As Integer
            obj = odbc_showError(hstmt, error_msg)
            GoTo ODBC_ExecuteInsert_Error_Exit

        End If


        rc = SQLFetch(hstmt)

        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            Dim obj As Integer
            obj = odbc_showError(hstmt, error_msg)
            GoTo ODBC_ExecuteInsert_Error_Exit

        End If


        ' -16 is the ODBC C type for a signed 32-bit integer, matching the 4-byte buffer. rc1
        ' receives the length or null indicator and is not checked.
        rc = SQLGetData(hstmt, 1, -16, identity, 4, rc1)

        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            Dim obj As Integer
            obj = odbc_showError(hstmt, error_msg)
            GoTo ODBC_ExecuteInsert_Error_Exit

        End If


ODBC_ExecuteInsert_Error_Exit:
        odbc_executeInsert = rc
        If hstmt Then rc = mysqlFreeStmt(hstmt, 1)

        Exit Function

ODBC_ExecuteInsert_Error:
        Call pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), 16 + 0, "odbc_ExecuteInsert", 1)
        Resume ODBC_ExecuteInsert_Error_Exit
    End Function

	''' <summary>
	''' Reads column Col of the current row into field_data. The C type requested depends on the
	''' VarType of the value the caller passes in, so callers must preset field_data to a String,
	''' Short, Integer, Double or Date. Nulls become "", 0 or 0.0.
	''' </summary>
	Function ODBC_GetData(ByVal hstmt As Integer, ByVal Col As Short, ByRef field_data As Object, ByRef indicator As Short) As Short

		On Error GoTo ODBC_GetData_Error

		Dim int_data As Short
		Dim long_data As Integer
		Dim timestamp_data As GLOBAL_Renamed.TIMESTAMP_STRUCT
		Dim dt As Date
		Dim tm As Date
		Dim double_data As Double
		Dim rc As Short
		Dim odbcCall As String
		' The array holds 257 bytes, but UBound passes 256 as the buffer length. Under ODBC rules,
		' longer text is truncated with SQL_SUCCESS_WITH_INFO, and that is not reported as an
		' error.
		Dim bytes(256) As Byte
		Select Case VarType(field_data)
			Case Microsoft.VisualBasic.VariantType.String
				rc = SQLGetData(hstmt, Col, SQL_C_CHAR, bytes(0), UBound(bytes), indicator)
				If indicator = SQL_NULL_DATA Then
					field_data = ""
				Else
					field_data = CStr(BytesToString(bytes))
				End If
			Case Microsoft.VisualBasic.VariantType.Short
				' -15 is the ODBC C type for a signed 16-bit integer, read into 2 bytes.
				rc = SQLGetData(hstmt, Col, -15, int_data, 2, indicator)
				If indicator = SQL_NULL_DATA Then
					int_data = 0
				End If
				field_data = (int_data)
			Case Microsoft.VisualBasic.VariantType.Integer
				rc = SQLGetData(hstmt, Col, -16, long_data, 4, indicator)
				If indicator = SQL_NULL_DATA Then
					long_data = 0
				End If
				field_data = (long_data)
			' A Date request is read as a timestamp too, but field_data comes back as a Double
			' date, not a Date.
			Case Microsoft.VisualBasic.VariantType.Double, Microsoft.VisualBasic.VariantType.Date
				rc = SQLGetData(hstmt, Col, SQL_C_TIMESTAMP, timestamp_data, Len(timestamp_data), indicator)
                If indicator = SQL_NULL_DATA Then
                    double_data = 0.0#
                Else

                    'datepart is in date portion of struct
                    dt = DateSerial(timestamp_data.year_Renamed, timestamp_data.Month_Renamed, timestamp_data.Day_Renamed)

                    'timepart is in time portion of struct (month, day, year ignored)
                    tm = TimeSerial(timestamp_data.hour_Renamed, timestamp_data.minute_Renamed, timestamp_data.second_Renamed)

                    double_data = dt.ToOADate() + tm.ToOADate()
                End If
                field_data = (double_data)
            ' For unsupported types no fetch runs and rc stays 0, so the call returns success with
            ' the indicator set to null.
            Case Else
                Call pseudoMsgBox(I18N(335, "Variable type not supported"), 0, "", 1)
                indicator = SQL_NULL_DATA
        End Select
32454:
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            odbcCall = "GetData"

            Dim obj As Integer
            obj = odbc_showError(hstmt, odbcCall)
        End If


ODBC_GetData_Return:
        ODBC_GetData = rc
		Exit Function
ODBC_GetData_Error: 
        
		Call pseudoMsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), 16 + 0, "odbc_getData", 1)
		Resume ODBC_GetData_Return
	End Function
	
	''' <summary>
	''' Walks the diagnostic records from record 1 upward, on the statement handle or on hdbc when
	''' hstmt is 0, and shows each message in a box. It returns the last native error read, which
	''' callers use as their failure code.
	''' </summary>
	Function odbc_showError(ByRef hstmt As Integer, ByRef odbc_call As String) As Integer
		
		On Error GoTo ODBC_ShowError_Error
		
		Dim errormessage As String
		Dim errormessage_long As String
		Dim rc As Short
		Dim record As Short
		Dim nativeError As Integer
        Dim state As String
		Dim headlen As Short
		
        ' SQLSTATE is five characters plus a terminator; the message buffer holds 255 characters.
        state = New String(Chr(0), 5 + 1)
		errormessage_long = New String(Chr(0), 256 - 1)
		record = 1
        ' rc starts at 0, so the loop runs at least once; it ends on no-data (100), on a failing
        ' call, or on the early exit below.
        While rc <> SQL_NO_DATA_FOUND
            If hstmt = 0 Then
                rc = SQLGetDiagRec(SQL_HANDLE_DBC, hdbc, record, state, nativeError, errormessage_long, Len(errormessage_long), headlen)
            Else
                rc = SQLGetDiagRec(SQL_HANDLE_STMT, hstmt, record, state, nativeError, errormessage_long, Len(errormessage_long), headlen)
            End If

            If (rc = SQL_SUCCESS Or rc = SQL_SUCCESS_WITH_INFO) Then
                ' Stops on general error HY000 or 07008 when the sixth state character is a
                ' control character, usually the terminator.
                If ((Mid(state, 1, 5) = "HY000" Or Mid(state, 1, 5) = "07008") And Asc(Mid(state, 6, 1)) < 32) Then
                    Exit While
                End If


                ' headlen is the message length the driver reports; Left trims the padded buffer
                ' to it.
                If (headlen = 0) Then
                    errormessage = "Error - no error information available"


                Else
                    errormessage = Left(errormessage_long, headlen)
                End If

                errormessage = "Error in SQL Server" & vbCr & errormessage

                ' Records with native error 207 are not shown; other nonzero native errors are put
                ' in front of the message.
                If nativeError <> 207 Then
                    If nativeError <> 0 Then
                        errormessage = I18N(11, "Native Error ") & CStr(nativeError) & vbCr & errormessage
                    End If
                    MsgBox(errormessage, MsgBoxStyle.OkOnly, "ODBC_SHOWERROR")
				End If
            ElseIf rc <> SQL_NO_DATA_FOUND Then
                MsgBox(I18N(337, "An error occurred while calling") & vbCr & odbc_call & vbCr & I18N(338, "SQLError returned ") & CStr(rc), MsgBoxStyle.OkOnly, "ODBC_SHOWERROR")
                Exit While
            End If

            record += 1

        End While

ODBC_ShowError_Return:
        odbc_showError = nativeError

		Exit Function

ODBC_ShowError_Error: 

		MsgBox("Error in SQL operation", 16 + 0, "ODBC_ShowError")
		Resume ODBC_ShowError_Return
	End Function

	''' <summary>
	''' Maps the two success codes 0 and 1 to 0 and every other return code to -1.
	''' </summary>
	Function odbcError(ByVal rc As Short) As Short
		odbcError = 0
		If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
			odbcError = -1
		End If
	End Function
	
    ''' <summary>
    ''' Walks the single-quoted literals from left to right and cuts each one longer than 255
    ''' characters down to its first 255, keeping the quotes and the rest of the text. A doubled
    ''' quote ends one literal and starts the next, so each piece is measured on its own.
    ''' </summary>
    Public Function ChkStrLen(ByRef SQL_Statement As String) As String

        On Error GoTo Err_Cksl
        Dim l_posn, r_posn, cont_posn As Short


        l_posn = 0
        l_posn = InStr(SQL_Statement, "'")
        Dim temp_sql As String
        temp_sql = SQL_Statement
        Do
            If l_posn > 0 Then
                ' r_posn is measured from just after the opening quote, so the closing quote sits
                ' at l_posn + r_posn and the literal is r_posn - 1 characters long.
                r_posn = InStr(Mid(temp_sql, l_posn + 1), "'")
            End If
            If r_posn - 1 > 255 And l_posn > 0 Then
                ' Example: a 300-character literal opening at position 5 has r_posn = 301. It
                ' keeps positions 1 to 5, the next 255 characters and everything from the closing
                ' quote at 306, which puts the closing quote at 261.
                temp_sql = Mid(temp_sql, 1, l_posn) & Mid(temp_sql, l_posn + 1, 255) & Mid(temp_sql, l_posn + r_posn)
                ' Sets r_posn so that l_posn + r_posn again points at the closing quote in the
                ' shortened text.
                r_posn = 256
            Else
                temp_sql = temp_sql
            End If
            cont_posn = InStr(Mid(temp_sql, l_posn + r_posn + 1), "'")

            If cont_posn > 0 Then
                ' cont_posn is measured from just after the closing quote, so adding l_posn +
                ' r_posn gives the absolute position of the next opening quote.
                l_posn = cont_posn + l_posn + r_posn
            Else
                Exit Do
            End If

        Loop

        ChkStrLen = temp_sql

Err_Cksl_Ret:
        Exit Function

Err_Cksl:
        MsgBox(CStr(Err.Number) & Chr(13) & ErrorToString(), MsgBoxStyle.Critical, "check_string_lenght")
        Resume Err_Cksl_Ret
    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside an SQL literal, turning it's into
    ''' it''s. DBNull becomes an empty string.
    ''' </summary>
    Public Function FixQuotes(ByVal MyString As Object) As Object
        If IsDBNull(MyString) Then
            MyString = ""
        Else
            MyString = Replace(CStr(MyString), "'", "''")
        End If

        FixQuotes = MyString
    End Function

    ''' <summary>
    ''' Escapes the value like FixQuotes and then wraps it in single quotes: it's becomes 'it''s',
    ''' and DBNull becomes ''.
    ''' </summary>
    Public Function FormatString4Sql(ByVal MyString As Object) As Object

        'Add quotes to SQL string
        If IsDBNull(MyString) Then
            MyString = ""
        Else
            MyString = Replace(CStr(MyString), "'", "''")
        End If
        MyString = "'" & MyString & "'"
        FormatString4Sql = MyString
    End Function
    ''' <summary>
    ''' Copies field by field, including fraction, which odbc_DateToTimeStamp never sets.
    ''' </summary>
    Public Sub CopyTimeStamp(ByRef Source As GLOBAL_Renamed.TIMESTAMP_STRUCT, ByRef Dest As GLOBAL_Renamed.TIMESTAMP_STRUCT)
        Dest.year_Renamed = Source.year_Renamed
        Dest.Month_Renamed = Source.Month_Renamed
        Dest.Day_Renamed = Source.Day_Renamed
        Dest.hour_Renamed = Source.hour_Renamed
        Dest.minute_Renamed = Source.minute_Renamed
        Dest.second_Renamed = Source.second_Renamed
        Dest.fraction = Source.fraction
    End Sub
    ' ODBC API (odbc32) used above.
    Declare Function SQLAllocHandle Lib "odbc32.dll" (ByVal HandleType As Short, ByVal InputHandle As Integer, ByRef OutputHandlePtr As Integer) As Short
    ''' <summary>
    ''' The text length is passed as Short, so callers pass Len(sql) directly.
    ''' </summary>
    Declare Function SQLExecDirect Lib "odbc32.dll" (ByVal StatementHandle As Integer, ByVal StatementText As String, ByVal TextLength As Short) As Short
    Declare Function SQLFetch Lib "odbc32.dll" (ByVal StatementHandle As Integer) As Short
    Declare Function SQLFreeHandle Lib "odbc32.dll" (ByVal HandleType As Short, ByVal hdbc As Integer) As Short
    Declare Function SQLGetData Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal iColumnNumber As Short, ByVal TargetType As Short, ByRef TargetValuePtr As Object, ByVal BufferLength As Integer, ByRef StrLen_or_IndPtr As Integer) As Short
    Declare Function SQLGetDiagRec Lib "odbc32.dll" (ByVal HandleType As Short, ByVal handle As Integer, ByVal RecNumber As Short, ByVal Sqlstate As String, ByRef NativeErrorPtr As Integer, ByVal MessageText As String, ByVal BufferLength As Short, ByRef TextLengthPtr As Short) As Short
    Declare Function SQLDisconnect Lib "odbc32.dll" (ByVal hdbc As Integer) As Short
    Declare Function SQLMoreResults Lib "odbc32.dll" (ByVal hstmt As Integer) As Short
    Declare Function SQLRowCount Lib "odbc32.dll" (ByVal hstmt As Integer, ByRef pcrow As Integer) As Short
    Declare Function SQLSetStmtAttr Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal fOption As Short, ByVal vParam As Integer, ByVal StringLength As Integer) As Short
    Public Const SQL_SUCCESS As Short = 0
    Public Const SQL_SUCCESS_WITH_INFO As Short = 1
    Public Const SQL_STILL_EXECUTING As Short = 2
    ''' <summary>
    ''' 100 is the ODBC no-data code; it ends the diagnostic loop and means no rows were affected
    ''' for modifying statements in ODBC_Execute.
    ''' </summary>
    Public Const SQL_NO_DATA_FOUND As Short = &H64
    Public Const SQL_NULL_DATA As Short = (-1)
    Public Const SQL_HANDLE_ENV As Short = 1
    Public Const SQL_HANDLE_DBC As Short = 2
    Public Const SQL_HANDLE_STMT As Short = 3
    Public Const SQL_C_CHAR As Short = 1
    Public Const SQL_C_TIMESTAMP As Short = 11
    Public Const SQL_ATTR_ASYNC_ENABLE As Short = 4
    Public Const SQL_ASYNC_ENABLE_OFF As Short = 0
    Public Const SQL_ASYNC_ENABLE_ON As Short = 1
End Module
