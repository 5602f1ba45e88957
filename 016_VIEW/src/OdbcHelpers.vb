' Wraps ODBC database access for the program: odbc_Connect opens a System.Data.Odbc connection
' from a connection string that CRegistry supplies, and records the DSN, database and completed
' connect string in module globals; odbc_disconnect closes that connection, frees the raw
' connection and environment handles and clears those globals. Statements run either through the
' managed connection (ODBC_Execute) or through raw ODBC API statement handles (asynchronous
' execution, insert with identity fetch, per-column reads through ODBC_GetData), and
' odbc_showError displays driver diagnostics when an API call fails. Date helpers move values
' between VB date serials, ODBC timestamp escape literals and TIMESTAMP_STRUCT. String and file
' helpers double quotes, cap quoted literals and read or write raw bytes. Methods that trap errors
' show a message box and return a code instead of raising, so callers have to check return values.
Option Strict Off
Option Explicit On
Imports SystemUtilityDNET
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Module OdbcHelpers

    'UPGRADE_NOTE: GetTickCount was upgraded to GetTickCount_ODBC. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="4B30D1B8-5262-475B-B6FA-59BDFC901A35"'
    'NOTE: The following API and Constant are specific to SOS and are used instead of the ones above to prevent name conflicts with fixed os
    Declare Function GetTickCount_ODBC Lib "kernel32" Alias "GetTickCount" () As Integer
    Private Declare Function GETDSNDetails Lib "..\DLL\InstallationUtil.dll" (ByRef strDSN As String, ByRef strKey As String) As String

    ''' <summary>
    ''' Raw ODBC environment handle; a nonzero value means it is allocated, and odbc_disconnect
    ''' frees it last and resets it to 0.
    ''' </summary>
    Public mHenv As Integer
    ''' <summary>
    ''' Raw ODBC connection handle; odbc_disconnect frees it before the environment handle, because
    ''' a connection belongs to its environment, and resets it to 0 so a second disconnect call
    ''' skips it.
    ''' </summary>
    Public hdbc As Integer
    ''' <summary>
    ''' Set and opened by odbc_Connect and used by ODBC_Execute, so odbc_Connect must succeed before
    ''' any ODBC_Execute call; odbc_disconnect closes it.
    ''' </summary>
    Public gOdbcConn As System.Data.Odbc.OdbcConnection

    ''' <summary>
    ''' Nonzero after a successful odbc_Connect (True is stored as -1); odbc_disconnect closes
    ''' gOdbcConn only while this is set and puts it back to 0.
    ''' </summary>
    Dim mODBCConnected As Short

    '** from sosutilities
    Public gDSN As String
    ''' <summary>
    ''' gDSN and gODBC_Database are parsed by odbc_Connect from the DSN= and DATABASE= parts of
    ''' gConnect_out, which holds the full connect string; all three are cleared when disconnecting.
    ''' </summary>
    Public gODBC_Database As String
    Public gConnect_out As String
    ''' <summary>
    ''' VarType codes; V_EMPTY (0) is also passed to pseudoMsgBox as a plain message style.
    ''' </summary>
    Private Const V_EMPTY As Short = &H0S
    Private Const V_NULL As Short = &H1S
    Private Const V_INTEGER As Short = &H2S
    Private Const V_LONG As Short = &H3S
    Private Const V_SINGLE As Short = &H4S
    Private Const V_DOUBLE As Short = &H5S
    Private Const V_CURRENCY As Short = &H6S
    Private Const V_DATE As Short = &H7S
    Private Const V_STRING As Short = &H8S
    Private Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    Private Const REGKEY_DOWNLOAD As String = "DownloadOS"
    Private Const DEFAULT_SQL_CONN_STRING As String = "DSN=SQLCompass;UID=sa;PWD=;"

    ''' <summary>
    ''' Builds an ODBC timestamp escape of the form {ts 'yyyy-mm-dd hh:nn:ss'} for embedding in SQL
    ''' text; a Double is formatted as a date serial, and seconds fractions are dropped by the
    ''' format.
    ''' </summary>
    Function ODBC_DateToSQL(ByRef d As Object) As String
        On Error GoTo ODBC_ODBC_DateToSQL_Err
        'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If VarType(d) <> VariantType.Date And VarType(d) <> VariantType.Double Then
            Call pseudoMsgBox(I18N(2, "Not a valid date passed in"), V_EMPTY, "", 1)
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsDBNull(d) Then
            ODBC_DateToSQL = "Null"
            Exit Function
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object d. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Format has a new behavior. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DDEF2F66521"'
        ODBC_DateToSQL = "{ts '" & VB6.Format(d, "yyyy-mm-dd hh:nn:ss") & "'}"
ODBC_ODBC_DateToSQL_End:
        Exit Function
        '
ODBC_ODBC_DateToSQL_Err:
        ' Format failures are reported here and the function returns an empty string.
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "odbc_dateToSQL", 1)
        Resume ODBC_ODBC_DateToSQL_End
        Resume
    End Function


    ''' <summary>
    ''' Fills a TIMESTAMP_STRUCT from a date and sets the ODBC length indicator: the struct's byte
    ''' length for a real value, or -1 (null data) when d is zero, in which case every date and time
    ''' part is zeroed; fraction is left unchanged in both cases.
    ''' </summary>
    Sub odbc_DateToTimeStamp(ByVal d As Object, ByRef ts As TIMESTAMP_STRUCT, ByRef ts_ind As Short)
        On Error GoTo odbc_DateToTimeStamp_Err
        If d <> 0 Then
            ts.year_Renamed = Year(d)
            ts.Month_Renamed = Month(d)
            ts.Day_Renamed = DateAndTime.Day(d)
            ts.hour_Renamed = Hour(d)
            ts.minute_Renamed = Minute(d)
            ts.second_Renamed = Second(d)
            ts_ind = Len(ts)
        Else
            ts.year_Renamed = 0
            ts.Month_Renamed = 0
            ts.Day_Renamed = 0
            ts.hour_Renamed = 0
            ts.minute_Renamed = 0
            ts.second_Renamed = 0
            ts_ind = -1
        End If
odbc_DateToTimeStamp_End:
        Exit Sub
        '
odbc_DateToTimeStamp_Err:
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "odbc_DateToTimeStamp", 1)
        Resume odbc_DateToTimeStamp_End
        Resume
    End Sub

    ''' <summary>
    ''' Inverse of odbc_DateToTimeStamp: an indicator of -1 yields 0, otherwise the result is the
    ''' whole-day serial of the date part plus the fraction of a day from the time part; for example
    ''' 18:00:00 adds 0.75, and the struct's fraction field is ignored.
    ''' </summary>
    Function odbc_dateToVB(ByRef ts As TIMESTAMP_STRUCT, ByRef ts_ind As Integer) As Double
        On Error GoTo odbc_dateToVB_Err

        Dim Tempdate As Date
        Dim TempTime As Date
        '
        If ts_ind = -1 Then
            odbc_dateToVB = 0
            Exit Function
        End If
        '
        Tempdate = DateSerial(CShort(ts.year_Renamed), CShort(ts.Month_Renamed), CShort(ts.Day_Renamed))
        ' TimeSerial gives a time on day zero, and ToOADate turns a value under one day into just
        ' the day fraction, which is why the two serials can be summed.
        TempTime = TimeSerial(CShort(ts.hour_Renamed), CShort(ts.minute_Renamed), CShort(ts.second_Renamed))
        odbc_dateToVB = Tempdate.ToOADate + TempTime.ToOADate
odbc_dateToVB_End:
        Exit Function
        '
odbc_dateToVB_Err:
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "odbc_dateToVB", 1)
        Resume odbc_dateToVB_End
        Resume

    End Function


    '
    '---------------------------------------------------------------
    Public Sub odbc_disconnect()

        ' disconnect odbc
        Dim x As Integer
        Dim rc As Short
        ' Tears down in a fixed order: managed connection first, then the raw connection handle,
        ' then the environment handle; each handle is zeroed after freeing, so calling this again
        ' does nothing further.
        On Error GoTo odbc_ODBC_Form_Query_Unload_Err
        '
        If mODBCConnected Then
            gOdbcConn.Close()
            ' Close raises on failure, which goes to the handler; reaching this line means it
            ' closed, so rc is set to success and the connect globals are cleared.
            rc = SQL_SUCCESS
            If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
                MsgBox(I18N(3, "Error Disconnecting from ODBC connection ") & vbCrLf & I18N(4, "SQLDisconnect returned ") & rc, MsgBoxStyle.Critical, "Form Query Unload")
                x = odbc_showError(0, "SQLDisconnect")
            Else
                mODBCConnected = 0
                gDSN = ""
                gODBC_Database = ""
                gConnect_out = ""
            End If
        End If
        '
        If hdbc Then
            ' A failed free still zeroes the handle below, so the handle is not freed a second
            ' time on a later call.
            rc = SQLFreeHandle(SQL_HANDLE_DBC, hdbc)
            If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
                MsgBox(I18N(5, "Error Freeing ODBC connection handle") & vbCrLf & I18N(6, "SQLFreeConnect returned ") & rc, MsgBoxStyle.Critical, "Form Query Unload")
                x = odbc_showError(0, "SQLFreeHandle")
            End If
            hdbc = 0
        End If
        '
        If mHenv Then
            rc = SQLFreeHandle(SQL_HANDLE_ENV, mHenv)
            If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
                MsgBox(I18N(7, "Error Freeing ODBC environment handle") & vbCrLf & I18N(8, "SQLFreeHandle returned ") & rc, MsgBoxStyle.Critical, "Form Query Unload")
                x = odbc_showError(0, "SQLFreeHandle")
            End If
            mHenv = 0
        End If
odbc_ODBC_Form_Query_Unload_End:
        Exit Sub
        '
odbc_ODBC_Form_Query_Unload_Err:
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "odbc_disconnect", 1)
        Resume odbc_ODBC_Form_Query_Unload_End
        Resume
        '
    End Sub


    '##############################################################################

    Function ODBC_ExecDirect_Asynchronous(ByVal hstmt As Integer, ByVal sql As String, ByVal beep_seconds As Short, ByVal poll_ms As Integer, ByRef execution_time_ms As Integer) As Short
        ' (just like exec_direct) exec query directly, but
        '   account for asynchronous operation
        '
        Dim beep_ms, current_ms, original_ms, last_beep_ms As Integer
        ' Runs SQL on hstmt and keeps re-issuing SQLExecDirect while the driver reports
        ' SQL_STILL_EXECUTING, pumping window messages between polls; it returns the last ODBC
        ' return code and stores the elapsed milliseconds in execution_time_ms.
        Dim rc As Short
        Dim retVal As Short
        On Error GoTo ODBC_ODBC_ExecDirect_Err
        '

        beep_ms = 1000 * beep_seconds
        original_ms = GetTickCount_ODBC
        current_ms = original_ms
        last_beep_ms = current_ms

        ' Attribute 4 is set to SQL_TRUE before the first call and back to SQL_FALSE after the
        ' loop; the loop depends on SQLExecDirect returning SQL_STILL_EXECUTING.
        retVal = SQLSetStmtAttr(hstmt, 4, SQL_TRUE, 0)
        rc = SQLExecDirect(hstmt, sql, Len(sql))

        Do While rc = SQL_STILL_EXECUTING
            ' gSQLServerIsBusy is -1 only while DoEvents runs, so event handlers triggered during
            ' the wait can see that a statement is still running.
            gSQLServerIsBusy = -1
            Application.DoEvents()
            gSQLServerIsBusy = 0
            current_ms = GetTickCount_ODBC
            ' Polls again once poll_ms has passed since the last poll, and during the first
            ' poll_ms of the run on every change of the tick count; with poll_ms 500 the first
            ' half second polls on each tick change and later polls come at least 500 ms apart.
            If ((current_ms - last_beep_ms >= poll_ms) Or (((current_ms - original_ms) < poll_ms) And (current_ms <> last_beep_ms))) Then

                last_beep_ms = current_ms
                ' Beeping starts only after beep_seconds have passed; with beep_seconds 5 each
                ' poll after 5000 ms elapsed beeps once.
                If last_beep_ms - original_ms > beep_ms Then
                    Beep()
                End If

                ' Re-issuing the same statement on the same handle is how an asynchronous ODBC
                ' call is polled for completion.
                rc = SQLExecDirect(hstmt, sql, Len(sql))
            End If

        Loop
        ' The elapsed time covers the whole run, including the time spent in DoEvents.
        execution_time_ms = GetTickCount_ODBC - original_ms
        retVal = SQLSetStmtAttr(hstmt, 4, SQL_FALSE, 0)

ODBC_ODBC_ExecDirect_End:
        ODBC_ExecDirect_Asynchronous = rc


        Exit Function

ODBC_ODBC_ExecDirect_Err:
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "ODBC_ExecDirect_Asynchronous", 1)
        ' An error caught here is returned as SQL_ERROR through the shared exit path.
        rc = SQL_ERROR
        Resume ODBC_ODBC_ExecDirect_End
        Resume
    End Function

    '//////////////////////////////////////////////////////////////////////////////
    Function ODBC_Execute(ByVal hdbc As Integer, ByVal sql As String, ByVal message As String, ByRef row_count As Integer) As Short
        'establish a local handle to allow for recursion
        Dim execute_only_RowCount_retried As Boolean
        ' Runs a non-query statement on gOdbcConn, returning 0 on success and -1 on failure, with
        ' row_count set to the number of affected rows.
        Dim hstmt, DoNotCloseHandle As Integer

        Dim rc, qid As Short
        Dim err_rc As Integer

        On Error GoTo ODBC_Execute_Err
        '
        '
        sql = ChkStrLen(sql)
        ' odbc_Connect has to be called first; without it the statement is not run and row_count
        ' is left unchanged.
        If gOdbcConn Is Nothing Then
            Call pseudoMsgBox(I18N(9, "handle to odbc connection not set!"), 16, "ODBC_Execute", 0)
            GoTo ODBC_Execute_End
        End If

        ' The statement runs through System.Data.Odbc on the connection odbc_Connect opened. A
        ' failure goes to the handler and returns -1; row_count gets the rows the statement touched.
        ODBC_Execute = -1
        row_count = New System.Data.Odbc.OdbcCommand(sql, gOdbcConn).ExecuteNonQuery()
        ODBC_Execute = 0
ODBC_Execute_End:
        If hstmt <> 0 Then
            DoNotCloseHandle = SQL_DROP
            rc = mysqlFreeStmt(hstmt, DoNotCloseHandle)
        End If


        Exit Function

ODBC_Execute_Err:
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "odbc_execute", 1)
        Resume ODBC_Execute_End
        Resume
    End Function


    '//////////////////////////////////////////////////////////////////////////////
    Function odbc_executeInsert(ByVal hdbc As Integer, ByVal sql As String, ByVal error_msg As String, ByRef row_count As Integer, ByRef identity As Integer) As Short
        'returns SQL_NOT_PERFORMED/SQL_ERROR/SQL_SUCCESS
        '
        Dim hstmt As Integer
        ' Runs an insert and returns the identity it generated: the batch yields the insert's row
        ' count first, then a one-row result set from the appended SELECT, and the return value is
        ' the ODBC code of the last call made.
        Dim rc As Short
        Dim RC2 As Short
        Dim DoNotCloseHandle, err_rc As Integer

        On Error GoTo ODBC_executeInsert_Err

        ' @@IDENTITY is SQL Server syntax; the appended SELECT makes the batch return a second
        ' result, which SQLMoreResults below moves to.
        sql = sql & " SELECT @@IDENTITY"

        rc = mySQLAllocStmt(hdbc, hstmt)
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            err_rc = odbc_showError(hstmt, "mysqlAllocStmt " & error_msg)
            GoTo ODBC_executeInsert_End
        End If
        '
        ' Create Execute direct will insert the record
        '
        rc = SQLExecDirect(hstmt, sql, Len(sql))
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            err_rc = odbc_showError(hstmt, "mysqlAllocStmt " & error_msg)
            GoTo ODBC_executeInsert_End
        End If

        ' The row count belongs to the first result, the insert itself, so it must be read before
        ' SQLMoreResults moves on.
        rc = SQLRowCount(hstmt, row_count)
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            err_rc = odbc_showError(hstmt, error_msg)
            GoTo ODBC_executeInsert_End
        End If
        ' nextresult and moveNext to get the select lines
        rc = SQLMoreResults(hstmt)
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            err_rc = odbc_showError(hstmt, error_msg)
            GoTo ODBC_executeInsert_End
        End If

        rc = SQLFetch(hstmt)
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            err_rc = odbc_showError(hstmt, error_msg)
            GoTo ODBC_executeInsert_End
        End If

        ' Column 1 of the fetched row is read as a 32-bit integer into identity; RC2 receives its
        ' length indicator.
        rc = SQLGetData(hstmt, 1, SQL_C_LONG, identity, Len(identity), RC2)

        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            err_rc = odbc_showError(hstmt, error_msg)
            GoTo ODBC_executeInsert_End
        End If

        GoTo ODBC_executeInsert_End

ODBC_executeInsert_End:
        ' The return value is captured before the statement handle is dropped, so the free call's
        ' code does not replace it.
        odbc_executeInsert = rc
        If hstmt <> 0 Then
            DoNotCloseHandle = SQL_DROP
            rc = mysqlFreeStmt(hstmt, DoNotCloseHandle)
        End If


        Exit Function

ODBC_executeInsert_Err:
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "odbc_ExecuteInsert", 1)
        Resume ODBC_executeInsert_End
        Resume
    End Function

    '//////////////////////////////////////////////////////////////////////////////
    Function ODBC_GetData(ByVal hstmt As Integer, ByVal Col As Integer, ByRef field_data As Object, ByRef indicator As Short) As Integer
        ' Chooses the ODBC C type from the current VarType of field_data, so the caller must
        ' preset field_data to a value of the wanted type ("" for text, a Short, an Integer, or a
        ' Double or Date for timestamps); null columns come back as "", 0 or 0.0.
        Dim double_data As Double
        Dim real_data As Integer
        Dim char_data(256) As Byte
        Dim bigint_data, long_data As Long
        Dim short_data As Integer
        Dim fn_ret As Integer
        Dim ts As TIMESTAMP_STRUCT

        '
        Select Case VarType(field_data)
            Case VariantType.String
                ' The buffer holds 257 bytes but 256 is passed as its length, so longer text is
                ' cut off and the driver returns SQL_SUCCESS_WITH_INFO, which counts as success
                ' below.
                fn_ret = SQLGetData(hstmt, Col, SQL_C_CHAR, char_data(0), UBound(char_data), indicator)
                'UPGRADE_WARNING: Couldn't resolve default property of object field_data. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If indicator = -1 Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object field_data. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    field_data = ""
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object field_data. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    field_data = BytesToString(char_data)
                End If
            Case VariantType.Short
                fn_ret = SQLGetData(hstmt, Col, SQL_C_SHORT, short_data, 2, indicator)
                If indicator = -1 Then
                    short_data = 0
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object field_data. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                field_data = short_data
            Case VariantType.Integer
                Try
                    ' Only 4 bytes are requested, matching SQL_C_LONG; a failure in the call is
                    ' shown and execution continues with the indicator as it stands.
                    fn_ret = SQLGetData(hstmt, Col, SQL_C_LONG, long_data, 4, indicator)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

                If indicator = -1 Then
                    long_data = 0
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object field_data. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object long_data. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                field_data = long_data
            ' Both Double and Date targets are fetched as timestamps and returned as a date serial
            ' Double, using the same arithmetic as odbc_dateToVB.
            Case VariantType.Double, VariantType.Date
                fn_ret = SQLGetData(hstmt, Col, SQL_C_TIMESTAMP, ts, Len(ts), indicator)
                If indicator = -1 Then
                    double_data = 0
                Else
                    Dim TempDate As Date
                    Dim TempTime As Date
                    TempDate = DateSerial(CShort(ts.year_Renamed), CShort(ts.Month_Renamed), CShort(ts.Day_Renamed))
                    TempTime = TimeSerial(CShort(ts.hour_Renamed), CShort(ts.minute_Renamed), CShort(ts.second_Renamed))
                    double_data = TempDate.ToOADate + TempTime.ToOADate
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object field_data. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object double_data. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                field_data = double_data
            Case Else
                Call pseudoMsgBox(I18N(10, "Variable type not supported"), V_EMPTY, "", 1)
                ' For an unsupported type no data is fetched and the indicator reports null;
                ' fn_ret stays 0, which equals SQL_SUCCESS, so no diagnostics are shown.
                indicator = -1
        End Select

        ' The native error number from odbc_showError is not used; the caller gets the ODBC return
        ' code.
        If fn_ret <> SQL_SUCCESS And fn_ret <> SQL_SUCCESS_WITH_INFO Then
            real_data = odbc_showError(hstmt, "GetData")
        End If

        ODBC_GetData = fn_ret
    End Function


    '//////////////////////////////////////////////////////////////////////////////
    Function odbc_showError(ByRef hstmt As Object, ByRef odbc_call As String) As Integer
        'Match With hstmt - or- hdbc - or- pasHenv
        'to display the diagnostic records associated with the appropriate handle.
        'These parameters are set prior calling this routine.
        'use pasHenv variable when an error occurs in SQLAllocate Environment.

        Dim diag As Short
        ' Reads diagnostic records 1, 2, 3 and so on for the handle until SQL_NO_DATA, shows each
        ' one in a message box and returns the native error code of the last record read, or 0
        ' when there is none.
        Dim error_text As String
        Dim error_sql_state As String
        Dim error_native As Integer
        Dim msglen, SQLReturnCode As Short

        '*** Assume that if a message display is good. be careful about I18N Key numbers ***
        On Error GoTo ShowError_Err

        Dim errMsg As String

        ' SQLGetDiagRec writes into these buffers, so they are preallocated: six characters for
        ' the five-character SQLSTATE plus its terminator, and 255 for the message text.
        error_sql_state = New String(Chr(0), 6)
        error_text = New String(Chr(0), 255)
        diag = 1

        Do While SQLReturnCode <> SQL_NO_DATA
            SQLReturnCode = SQLGetDiagRec(SQL_HANDLE_STMT, hstmt, diag, error_sql_state, error_native, error_text, Len(error_text), msglen)
            If SQLReturnCode = SQL_SUCCESS Or SQLReturnCode = SQL_SUCCESS_WITH_INFO Then
                ' A record whose state is HY000 or 07008, with a control character after the
                ' five-character state, ends the loop without showing a message.
                If (Mid(error_sql_state, 1, 5) = "HY000" Or Mid(error_sql_state, 1, 5) = "07008") And Asc(Mid(error_sql_state, 6, 1)) < 32 Then
                    Exit Do
                End If
                ' msglen is the text length reported by the driver; Left trims the buffer's
                ' trailing NULs to that length.
                If msglen = 0 Then
                    errMsg = "Error - no error information available"
                Else
                    errMsg = Left(error_text, msglen)
                End If
                errMsg = "Error in SQL Server" & vbCr & errMsg

                ' Records with native code 207 are read but not shown; other nonzero native codes
                ' are shown ahead of the text.
                If error_native <> 207 Then 'this is an application error
                    If error_native <> 0 Then
                        errMsg = I18N(11, "Native Error ") & error_native & vbCr & errMsg
                    End If
                    MsgBox(errMsg, MsgBoxStyle.OkOnly, "ODBC_SHOWERROR")
                End If
            ElseIf SQLReturnCode <> SQL_NO_DATA Then
                MsgBox(I18N(14, "An error occurred while calling") & vbCr & odbc_call & vbCr & I18N(15, "SQLError returned ") & SQLReturnCode, MsgBoxStyle.OkOnly, "ODBC_SHOWERROR")
                Exit Do
            End If
            diag = diag + 1
        Loop
        '
ShowError_End:
        odbc_showError = error_native
        Exit Function
        '
ShowError_Err:
        MsgBox("Error in SQL operation", MsgBoxStyle.Critical, "ODBC_ShowError")
        Resume ShowError_End
        Resume
    End Function


    '##############################################################################

    Function odbcError(ByVal rc As Short) As Short
        'Check return value for SQL_SUCCESS or SQL_SUCCESS_WITH_INFO
        ' return -1 if fail
        odbcError = CShort(rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO)
    End Function

    '##############################################################################

    Function odbc_Connect() As Short
        ' Purpose: connect to the data source as defined in the sosutilities.ini dsn defined
        Dim strDSN As String
        ' Returns SQL_SUCCESS after the connection opens and the globals are filled, and SQL_ERROR
        ' when the connection string cannot be obtained or the open fails, both of which go
        ' through the error handler.
        Dim rc, x As Short
        Dim odbc_rc As Integer
        Dim tokens() As String
        Dim str As String
        On Error GoTo odbc_Connect_Err
        Dim connString As String

        Dim reg As CRegistry = New CRegistry
        'get connection string by calling new API
        connString = ""

        ' Application.OpenForms(0) requires at least one open form; its window handle is passed to
        ' CRegistry.GetSqlPath, which returns the connection string.
        Dim tmp As Integer = Application.OpenForms(0).Handle.ToInt32()
        connString = reg.GetSqlPath(tmp)

        Dim connString2 As String = New String(Chr(0), 1024)

        'connect to the data source
        '
        '0100: connect to datasource through System.Data.Odbc, whose connection stands for the
        '      environment and connection handles; the string it connected with, completed with its
        '      database as the driver completes it, is the one returned
        '
        rc = SQL_ERROR
        gOdbcConn = New System.Data.Odbc.OdbcConnection(connString)
        gOdbcConn.Open()
        ' The database the server actually selected is appended, so gODBC_Database is known even
        ' when the connection string does not name one.
        connString2 = connString & ";DATABASE=" & gOdbcConn.Database
        x = Len(connString2)
        rc = SQL_SUCCESS
        If rc <> SQL_SUCCESS And rc <> SQL_SUCCESS_WITH_INFO Then
            MsgBox(I18N(20, "Unable to Connect to ODBC data source ") & UCase(strDSN) & vbCr & I18N(21, "SQLConnect returned ") & rc, MsgBoxStyle.OkOnly)
            odbc_rc = odbc_showError(0, "SQLConnect")
            'this disconnect is made to prevent orphan hdbc, henv
            Call odbc_disconnect()
        Else
            'store connect info for future ODBC connections
            mODBCConnected = True
            connString2 = Left(connString2, x)

            gConnect_out = connString2

            'Split the response line
            tokens = gConnect_out.Split(New Char() {";"c})

            For Each str In tokens
                If str.Contains("DSN=") Then
                    Dim s1 As String = (str)
                    gDSN = s1.Replace("DSN=", "").Trim()
                End If

                If str.Contains("DATABASE=") Then
                    Dim s2 As String = (str)
                    gODBC_Database = s2.Replace("DATABASE=", "").Trim()
                End If
            Next

        End If

        GoTo odbc_Connect_End
        '
        ' error checking here instead of after every call
        '
odbc_Connect_End:
        odbc_Connect = rc

        Exit Function
        '
odbc_Connect_Err:
        ' Error 53 is the runtime's file-not-found error; every path through the handler returns
        ' the current rc, which is SQL_ERROR unless the failure came after a successful open.
        If Err.Number = 53 Then
            If Erl() = 100 Then
                MsgBox(I18N(22, "ODBC.DLL not found"), MsgBoxStyle.Critical, "odbc_Connect")
                End
            Else
                Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "odbc_Connect", 1)
            End If
        Else
            Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "odbc_Connect", 1)
        End If
        Resume odbc_Connect_End
        Resume
    End Function

    ''' <summary>
    ''' Deletes and re-creates file_name, then writes the 16-bit length of connect_out followed by
    ''' the first 142 bytes of the ODBCInfo buffer; the handle is flushed and closed only when the
    ''' second write reports success.
    ''' </summary>
    Sub write_connect_out_to_file(ByVal file_name As String, ByVal connect_out As String)

        'utility to take the connect string quoted and write it to a file
        '   if there is a single blank line in the file, it will read back correctly.
        Dim ODBCInfo() As Byte
        Dim data() As Byte
        Dim ptmp2 As Long
        Dim lenFSO, start_of_file As Long
        Dim ret_len As Integer
        Dim len_write As Short
        Dim ReadIn As String = New String(Chr(0), 255)
        Dim ptmp, len_connect As Long

        '
        ptmp = VarSegPtr(connect_out)
        len_connect = Len(connect_out)
        ptmp2 = VarSegPtr(ReadIn)
        lenFSO = Len(ReadIn)
        ' ODBCInfo starts as a 255-byte array matching the ReadIn buffer, and is cut to
        ' start_of_file bytes before writing.
        ReDim ODBCInfo(lenFSO - 1)
        Call StuffStrToBArray(data, connect_out, 0, 0)
        ptmp = VarSegPtr(data(0))
        len_connect = Len(connect_out)
        ptmp2 = VarSegPtr(ODBCInfo(0))
        lenFSO = UBound(ODBCInfo) + 1

        Try
            start_of_file = 142
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        If IO.File.Exists(file_name) Then
            Kill(file_name)
        End If

        ReDim Preserve ODBCInfo(start_of_file - 1)
        len_write = Len(connect_out)
        Dim lf As Integer = CreateFile(file_name, GENERIC_READ Or GENERIC_WRITE, 0, 0, 4, 128, 0)
        If lf <> -1 Then
            Dim strLen_towrite, i As Integer
            strLen_towrite = UBound(ODBCInfo) + 1
            ret_len = WriteFile(lf, len_write, 2, i, 0)
            ret_len = WriteFile(lf, ODBCInfo(0), strLen_towrite, i, 0)
            If ret_len Then
                ret_len = FlushFileBuffers(lf)
                ret_len = Module11.CloseHandle(lf)
            End If
        End If
    End Sub

    '//////////////////////////////////////////////////////////////////////////////
    Function ChkStrLen(ByRef SQL_Statement As String) As String

        ' Walks each quoted literal in the statement from left to right and cuts any literal
        ' longer than 255 characters to its first 255, keeping both quotes; a statement without
        ' quotes comes back unchanged.
        Dim Revised_SQL As String
        Dim from As Short
        Dim x, to_ As Short

        On Error GoTo ChkStrLen_Err
        '
        from = 0

        from = InStr(SQL_Statement, "'")
        Revised_SQL = SQL_Statement
        Do
            If from > 0 Then
                ' to_ is the closing quote's position counted from the character after the opening
                ' quote, so the literal's length is to_ - 1.
                to_ = InStr(Mid(Revised_SQL, from + 1), "'")
            End If

            If (to_ - 1) > 255 And from > 0 Then
                ' Keeps text up to and including the opening quote, 255 literal characters, then
                ' everything from the old closing quote on; to_ becomes 256 because the closing
                ' quote now sits 256 characters after the opening one.
                Revised_SQL = Mid(Revised_SQL, 1, from) & Mid(Revised_SQL, from + 1, 255) & Mid(Revised_SQL, from + to_)
                to_ = 256
            Else
                Revised_SQL = Revised_SQL
            End If
            x = (InStr(Mid(Revised_SQL, from + to_ + 1), "'"))
            If x > 0 Then
                ' Example: in "a = 'abc' and b = 'de'" the first literal opens at 5 with to_ 4,
                ' the next quote is found 10 characters after the closing quote, so from becomes 5
                ' + 10 + 4 = 19, the second opening quote; a doubled '' inside a literal is read
                ' as one literal ending and another starting.
                from = from + x + to_
            Else
                Exit Do
            End If
        Loop

        ChkStrLen = Revised_SQL

ChkStrLen_End:
        Exit Function
ChkStrLen_Err:
        MsgBox(Err.Number & vbCr & ErrorToString(), MsgBoxStyle.Critical, "check_string_lenght")
        Resume ChkStrLen_End
        Resume
    End Function

    '//////////////////////////////////////////////////////////////////////////////
    Function JET_DateToSQL(ByVal d As Double) As String
        ' Writes the date serial as plain numeric text: the whole part, then six decimals of the
        ' fraction when nonzero; 45000.75 becomes "45000.750000" and 45000 stays "45000".
        On Error GoTo JET_DateToSql_Err
        JET_DateToSQL = Int(d)
        ' Int rounds down, so a negative serial such as -1.25 gives "-2" and a fraction of 0.75,
        ' producing "-2.750000".
        d = d - Int(d)
        ' If non 0
        If d Then
            JET_DateToSQL = JET_DateToSQL & VB6.Format(d, ".000000")
        End If

        ' Format uses the current culture's decimal separator, which can be a comma; the call
        ' replaces "," with "." so the SQL text uses a dot.
        JET_DateToSQL = DxReplaceStr2(JET_DateToSQL, ",", ".", 1)

JET_DateToSql_End:
        Exit Function
JET_DateToSql_Err:
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "JET_DateToSql", 1)
        Resume JET_DateToSql_End
        Resume
    End Function

    '//////////////////////////////////////////////////////////////////////////////
    Function FixQuotes(ByVal MyString As Object) As Object

        ' DBNull becomes an empty string; any other value has each single quote doubled for use
        ' inside a SQL literal, so it's becomes it''s, returned without surrounding quotes.
        If IsDBNull(MyString) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object MyString. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MyString = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object MyString. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MyString = Replace(MyString, "'", "''")
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object FixQuotes. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        FixQuotes = MyString
    End Function

    '//////////////////////////////////////////////////////////////////////////////
    Function FormatString4Sql(ByVal MyString As Object) As Object

        ' Same quote doubling as FixQuotes, then wrapped in quotes: it's becomes 'it''s' and
        ' DBNull becomes ''.
        If IsDBNull(MyString) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object MyString. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MyString = ""
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object MyString. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            MyString = Replace(MyString, "'", "''")
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object MyString. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        MyString = "'" & MyString & "'"

        'UPGRADE_WARNING: Couldn't resolve default property of object FormatString4Sql. Click for more: 'ms-help://MS.VSCC.v80/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        FormatString4Sql = MyString

    End Function

    '//////////////////////////////////////////////////////////////////////////////
    Function ReadBinaryFile(ByVal FileName As String, ByRef inData() As Byte) As Integer
        ' Reads up to the size of the caller's array from the file and returns the number of bytes
        ' read, which ReadFile writes straight into the function's return value; on success the
        ' array is trimmed to that count.
        Dim filesize, fn_ret, fh As Integer
        ' reads a binary file and returns bytes read

        On Error GoTo ReadBinaryFile_Err
        '

        filesize = UBound(inData) + 1

        fh = CreateFile(FileName, GENERIC_READ Or GENERIC_WRITE, 0, 0, 4, 128, 0)

        fn_ret = ReadFile(fh, inData(0), filesize, ReadBinaryFile, 0)
        If fn_ret Then
            fn_ret = Module11.CloseHandle(fh)
            ReDim Preserve inData(ReadBinaryFile - 1)
        End If

        Exit Function
ReadBinaryFile_Err:
        Select Case Err.Number
            'The buffer is too small
            Case 9
                ' Error 9 comes from UBound on an unallocated array; the handler supplies a
                ' 256-byte buffer and sets filesize itself, because Resume Next skips the line
                ' that failed.
                ReDim inData(255)
                filesize = 256
                Resume Next
        End Select
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "ReadBinaryFile", 1)
    End Function

    '//////////////////////////////////////////////////////////////////////////////
    Function WriteBinaryFile(ByVal FileName As String, ByRef inData() As Byte) As Integer
        ' Writes the whole array to the file and returns the number of bytes written, which
        ' WriteFile stores directly in the return value; the handle is flushed and closed only
        ' when the write succeeds.
        Dim filesize, fn_ret, fh As Integer

        On Error GoTo WriteBinaryFile_Err
        '

        filesize = UBound(inData) + 1

        fh = CreateFile(FileName, GENERIC_READ Or GENERIC_WRITE, 0, 0, 4, 128, 0)

        '
        fn_ret = WriteFile(fh, inData(0), filesize, WriteBinaryFile, 0)
        '
        If fn_ret Then
            fn_ret = FlushFileBuffers(fh)
            fn_ret = Module11.CloseHandle(fh)
        End If

        Exit Function
WriteBinaryFile_Err:
        Select Case Err.Number
            ' An unallocated array raises error 9 at UBound; the function then returns 0 without
            ' opening the file.
            Case 9
                Exit Function
        End Select
        Call pseudoMsgBox(Err.Number & vbCr & ErrorToString(), 16, "WriteBinaryFile", 1)

    End Function

    '//////////////////////////////////////////////////////////////////////////////
    Sub CopyTimeStamp(ByRef Source As TIMESTAMP_STRUCT, ByRef Dest As TIMESTAMP_STRUCT)

        ' Copies the fields one by one, including fraction, which the date conversion helpers
        ' above never set or read.
        Dest.year_Renamed = Source.year_Renamed
        Dest.Month_Renamed = Source.Month_Renamed
        Dest.Day_Renamed = Source.Day_Renamed
        Dest.hour_Renamed = Source.hour_Renamed
        Dest.minute_Renamed = Source.minute_Renamed
        Dest.second_Renamed = Source.second_Renamed
        Dest.fraction = Source.fraction

    End Sub

End Module
