' Declares Visual Basic entry points into the ODBC driver manager, odbc32.dll, along with the ODBC
' constants and C-layout date and time structures that callers pass to them. Handles are plain
' Integer values, and SQLAllocHandle makes a new handle from its parent handle. An environment is
' allocated from SQL_NULL_HANDLE, a connection from the environment, and a statement from the
' connection. SQLFreeHandle releases them in reverse order after SQLDisconnect. ODBC expects
' SQL_ATTR_ODBC_VERSION to be set on the environment through SQLSetEnvAttr before any connection
' handle is allocated from it. Every function here returns a Short code that callers compare with
' SQL_SUCCESS and the other return values, and on failure SQLGetDiagRec gives the details.
Imports System.Runtime.InteropServices

Module OdbcApi
'-------------------------------------------------------------------------
'  Environment and connection handle functions
'-------------------------------------------------------------------------

    Declare Function SQLAllocHandle Lib "odbc32.dll" (ByVal HandleType As Short, ByVal InputHandle As Integer, ByRef OutputHandlePtr As Integer) As Short

    ''' <summary>
    ''' Integer-valued attributes are passed by value in ValuePtr, as in SQL_ATTR_ODBC_VERSION with
    ''' SQL_OV_ODBC3, and ODBC ignores StringLength for such values.
    ''' </summary>
    Declare Function SQLSetEnvAttr Lib "odbc32.dll" (ByVal EnvironmentHandle As Integer, ByVal Attri As Short, ByVal ValuePtr As Short, ByVal StringLength As Short) As Short

'-------------------------------------------------------------------------
'  Statement Attribute Functions
'-------------------------------------------------------------------------

    Declare Function SQLSetStmtAttr Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal fOption As Short, ByVal vParam As Short, ByVal StringLength As Short) As Short

'-------------------------------------------------------------------------
'  Diagnostic functions
'-------------------------------------------------------------------------

    Declare Function SQLGetDiagRec Lib "odbc32.dll" (ByVal HandleType As Short, ByVal handle As Integer, ByVal RecNumber As Short, ByVal Sqlstate As String, ByRef NativeErrorPtr As Integer, ByVal MessageText As String, ByVal BufferLength As Short, ByRef TextLengthPtr As Short) As Short

'-------------------------------------------------------------------------
'  Transaction Functions
'-------------------------------------------------------------------------

    Declare Function SQLEndTran Lib "odbc32.dll" (ByVal HandleType As Short, ByVal handle As Integer, ByVal CompletionType As Short) As Short

'-------------------------------------------------------------------------
'  Parameter functions
'-------------------------------------------------------------------------

    ''' <summary>
    ''' The driver reads the value and its length or indicator (a pointer-sized integer) when the
    ''' statement executes, not during this call, so both are addresses of buffers that the caller
    ''' keeps until then.
    ''' </summary>
    Declare Function SQLBindParameter Lib "odbc32.dll" (ByVal StatementHandle As Integer, ByVal iParameterNumber As Short, ByVal InputOutputType As Short, ByVal ValueType As Short, ByVal ParameterType As Short, ByVal ColumnSize As Integer, ByVal DecimalDigits As Short, ByVal ParameterValuePtr As IntPtr, ByVal BufferLength As Short, ByVal StrLen_or_IndPtr As IntPtr) As Short

'-------------------------------------------------------------------------
'  Column binding functions
'-------------------------------------------------------------------------

    Declare Function SQLBindCol Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal icol As Short, ByVal fCType As Short, ByRef rgbValue As Object, ByVal cbValueMax As Integer, ByRef pcbValue As Integer) As Short

'-------------------------------------------------------------------------
'  Statement Execution functions
'-------------------------------------------------------------------------

    Declare Function SQLColumns Lib "odbc32.dll" (ByVal StatementHandle As Integer, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef CatalogName As String, ByVal NameLength1 As Short, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef SchemaName As String, ByVal NameLength2 As Short, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef TableName As String, ByVal NameLength3 As Short, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef ColumnName As String, ByVal NameLength4 As Short) As Short

'-------------------------------------------------------------------------
'  Connection Attributes functions
'-------------------------------------------------------------------------
    Declare Function SQLSetConnectAttr Lib "odbc32.dll" (ByVal hConnectionHandle As Integer, ByVal fAttr As Short, ByVal vParam As Short, ByVal StringLength As Short) As Short

'-------------------------------------------------------------------------
'  Positioning functions
'-------------------------------------------------------------------------
    Public Declare Function SQLSetPos Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal iRow As Short, ByVal fOption As Short, ByVal fLock As Short) As Short

'-------------------------------------------------------------------------
'  utility defines
'-------------------------------------------------------------------------

    Public Const SQL_NTS As Short = -3
    ''' <summary>
    ''' An SQLSTATE is five characters, so the buffer handed to SQLGetDiagRec needs room for
    ''' SQL_SQLSTATE_SIZE plus a terminator, six in all. SQL_NTS (-3) in a length argument tells the
    ''' driver the string is null-terminated instead of giving a count.
    ''' </summary>
    Public Const SQL_SQLSTATE_SIZE As Short = 5
    Public Const SQL_TRUE As Short = 1
    Public Const SQL_FALSE As Short = 0

    '--------------------------------------
    '  return values
    '--------------------------------------

    Public Const SQL_ERROR As Short = (-1)
    ''' <summary>
    ''' Several groups reuse the same numbers, such as -1 for SQL_ERROR, SQL_LONGVARCHAR and
    ''' SQL_NULL_DATA, so a constant's meaning depends on the argument or result it is compared
    ''' with.
    ''' </summary>
    Public Const SQL_INVALID_HANDLE As Short = (-2)
    ''' <summary>
    ''' Hexadecimal 64 is 100, the same value as SQL_NO_DATA below, so either name matches what
    ''' SQLFetch, SQLGetDiagRec or SQLMoreResults return when nothing is left.
    ''' </summary>
    Public Const SQL_NO_DATA_FOUND As Short = &H64
    Public Const SQL_SUCCESS As Short = 0
    ''' <summary>
    ''' SQL_SUCCESS_WITH_INFO still means the call worked, for example when SQLGetData truncates a
    ''' value into a short buffer, so success checks usually accept both 0 and 1, and diagnostics
    ''' can still be read afterwards.
    ''' </summary>
    Public Const SQL_SUCCESS_WITH_INFO As Short = 1

    ''' <summary>
    ''' The handle type tells SQLAllocHandle, SQLFreeHandle, SQLGetDiagRec and SQLEndTran what kind
    ''' of handle the Integer argument holds, so it must match the handle passed.
    ''' </summary>
    Public Const SQL_HANDLE_ENV As Short = 1
    Public Const SQL_HANDLE_DBC As Short = 2
    Public Const SQL_HANDLE_STMT As Short = 3
    Public Const SQL_HANDLE_DESC As Short = 4
    Public Const SQL_NO_DATA As Short = 100

    ''' <summary>
    ''' Zero is the input handle when an environment is allocated, since an environment has no
    ''' parent handle.
    ''' </summary>
    Public Const SQL_NULL_HANDLE As Short = 0
    '--------------------------------------
    '  environment and connection handle states
    '--------------------------------------

    Public Const SQL_AUTOCOMMIT As Short = 102
    ''' <summary>
    ''' SQL_AUTOCOMMIT and SQL_ATTR_AUTOCOMMIT are both 102. With SQL_AUTOCOMMIT_OFF set through
    ''' SQLSetConnectAttr, changes stay pending until SQLEndTran is called with SQL_COMMIT or
    ''' SQL_ROLLBACK.
    ''' </summary>
    Public Const SQL_ATTR_AUTOCOMMIT As Short = 102
    Public Const SQL_AUTOCOMMIT_OFF As Short = 0
    Public Const SQL_AUTOCOMMIT_ON As Short = 1

    Public Const SQL_ATTR_ODBC_VERSION As Short = 200
    Public Const SQL_OV_ODBC3 As Short = 3
    Public Const SQL_OV_ODBC2 As Short = 2
    ''' <summary>
    ''' These go in a StringLength argument to mark the value as an integer rather than a buffer; -5
    ''' and -6 are also the numbers of SQL_BIGINT and SQL_TINYINT.
    ''' </summary>
    Public Const SQL_IS_UINTEGER As Short = (-5)
    Public Const SQL_IS_INTEGER As Short = (-6)
    '--------------------------------------
    '  FreeStmt options
    '--------------------------------------
    Public Const SQL_CLOSE As Short = 0
    Public Const SQL_DROP As Short = 1
    Public Const SQL_UNBIND As Short = 2
    Public Const SQL_RESET_PARAMS As Short = 3

    '--------------------------------------
    '  transaction operations able to specify for end tran
    '--------------------------------------

    Public Const SQL_COMMIT As Short = 0
    Public Const SQL_ROLLBACK As Short = 1

    '-------------------------------------------------------------------------
    '  constants to specify a column's or parameter's data type
    '-------------------------------------------------------------------------
    Public Const SQL_CHAR As Short = 1
    ''' <summary>
    ''' SQL type codes describe the column or parameter on the data source side, for example as
    ''' ParameterType in SQLBindParameter, while the SQL_C_ codes below describe the program's
    ''' buffer. SQL_VARCHAR jumps to 12 because 9 to 11 are the date and time types further down.
    ''' </summary>
    Public Const SQL_NUMERIC As Short = 2
    Public Const SQL_DECIMAL As Short = 3
    Public Const SQL_INTEGER As Short = 4
    Public Const SQL_SMALLINT As Short = 5
    Public Const SQL_FLOAT As Short = 6
    Public Const SQL_REAL As Short = 7
    Public Const SQL_DOUBLE As Short = 8
    Public Const SQL_VARCHAR As Short = 12
    '--------------------------------------
    '  numeric constants
    '--------------------------------------

    Public Const SQL_C_CHAR As Short = 1
    ''' <summary>
    ''' A C type code names the layout of the caller's buffer, so SQL_C_LONG needs a 4-byte Integer
    ''' and SQL_C_SHORT a 2-byte Short.
    ''' </summary>
    Public Const SQL_C_LONG As Short = 4
    Public Const SQL_C_SHORT As Short = 5
    Public Const SQL_C_FLOAT As Short = 7
    Public Const SQL_C_DOUBLE As Short = 8
    ''' <summary>
    ''' Structures keep their fields in declaration order, which matches the C structures that
    ''' SQL_C_DATE and SQL_C_TIME buffers expect: three Shorts, six bytes.
    ''' </summary>
    Public Structure DATE_STRUCT
        Dim year_Renamed As Short
        Dim Month_Renamed As Short
        Dim Day_Renamed As Short

    End Structure

    Public Structure TIME_STRUCT
        Dim hour_Renamed As Short
        Dim minute_Renamed As Short
        Dim second_Renamed As Short

    End Structure


    ''' <summary>
    ''' Six Shorts take 12 bytes, so fraction starts at offset 12 with no padding and the whole
    ''' structure is 16 bytes. Under ODBC, fraction counts billionths of a second.
    ''' </summary>
    Public Structure TIMESTAMP_STRUCT
        Dim year_Renamed As Short
        Dim Month_Renamed As Short
        Dim Day_Renamed As Short
        Dim hour_Renamed As Short
        Dim minute_Renamed As Short
        Dim second_Renamed As Short
        Dim fraction As Integer

    End Structure

    '--------------------------------------
    '  null handle values
    '--------------------------------------

    Public Const SQL_NULL_HENV As Short = 0
    Public Const SQL_NULL_HDBC As Short = 0
    Public Const SQL_NULL_HSTMT As Short = 0

    '--------------------------------------
    '  special length out values
    '--------------------------------------

    Public Const SQL_STILL_EXECUTING As Short = 2
    ''' <summary>
    ''' SQLExecute, SQLExecDirect and SQLParamData return SQL_NEED_DATA (99) while a
    ''' data-at-execution parameter is still waiting for its value.
    ''' </summary>
    Public Const SQL_NEED_DATA As Short = 99
    '--------------------------------------
    '   time and timestamp constants
    '--------------------------------------

    Public Const SQL_DATE As Short = 9
    ''' <summary>
    ''' Dates, times and timestamps use 9, 10 and 11 both as SQL types and as SQL_C_DATE, SQL_C_TIME
    ''' and SQL_C_TIMESTAMP, which pair with the three structures above.
    ''' </summary>
    Public Const SQL_TIME As Short = 10
    Public Const SQL_TIMESTAMP As Short = 11
    '--------------------------------------
    '   more data constants
    '--------------------------------------

    Public Const SQL_LONGVARCHAR As Short = (-1)
    Public Const SQL_BINARY As Short = (-2)
    Public Const SQL_VARBINARY As Short = (-3)
    Public Const SQL_LONGVARBINARY As Short = (-4)
    Public Const SQL_BIGINT As Short = (-5)
    Public Const SQL_TINYINT As Short = (-6)
    Public Const SQL_BIT As Short = (-7)
    '--------------------------------------
    '   driver completion
    '--------------------------------------

    Public Const SQL_DRIVER_NOPROMPT As Short = 0
    ''' <summary>
    ''' SQL_DRIVER_NOPROMPT makes SQLDriverConnect fail when the connection string lacks something.
    ''' The prompting modes need a real WindowHandle to show their dialog.
    ''' </summary>
    Public Const SQL_DRIVER_COMPLETE As Short = 1
    Public Const SQL_DRIVER_PROMPT As Short = 2
    Public Const SQL_DRIVER_COMPLETE_REQUIRED As Short = 3
    ''' <summary>
    ''' SQL_NO_TOTAL (-4) comes back in a length or indicator when the driver cannot tell how many
    ''' bytes remain, typically from SQLGetData on long data.
    ''' </summary>
    Public Const SQL_NO_TOTAL As Short = (-4)
    '-------------------------------------------------------------------------
    '  fSqlType and fCType offsets
    '-------------------------------------------------------------------------
    Public Const SQL_SIGNED_OFFSET As Short = (-20)
    ''' <summary>
    ''' Signed and unsigned C types are built by adding an offset to a base code: SQL_C_LONG 4 plus
    ''' -20 gives SQL_C_SLONG = -16, and 4 plus -22 gives SQL_C_ULONG = -18, the same number as
    ''' SQL_C_BOOKMARK.
    ''' </summary>
    Public Const SQL_UNSIGNED_OFFSET As Short = (-22)
    Public Const SQL_C_DATE As Short = 9
    Public Const SQL_C_TIME As Short = 10
    Public Const SQL_C_TIMESTAMP As Short = 11
    Public Const SQL_C_BINARY As Short = (-2)
    Public Const SQL_C_BIT As Short = (-7)
    Public Const SQL_C_TINYINT As Short = (-6)
    '--------------------------------------
    '   signed constants
    '--------------------------------------
    Public Const SQL_C_SLONG As Integer = SQL_C_LONG + SQL_SIGNED_OFFSET

    Public Const SQL_C_SSHORT As Integer = SQL_C_SHORT + SQL_SIGNED_OFFSET
    ''' <summary>
    ''' SQL_C_SSHORT is 5 - 20 = -15. SQL_C_STINYINT starts from SQL_TINYINT (-6), the same number
    ''' as SQL_C_TINYINT, giving -26.
    ''' </summary>
    Public Const SQL_C_STINYINT As Integer = SQL_TINYINT + SQL_SIGNED_OFFSET
    '--------------------------------------
    '   unsigned constants
    '--------------------------------------

    Public Const SQL_C_ULONG As Integer = SQL_C_LONG + SQL_UNSIGNED_OFFSET
    Public Const SQL_C_USHORT As Integer = SQL_C_SHORT + SQL_UNSIGNED_OFFSET
    ''' <summary>
    ''' SQL_C_USHORT is 5 - 22 = -17 and SQL_C_UTINYINT is -6 - 22 = -28. These offset sums are
    ''' declared Integer, so passing one to a Short parameter takes a narrowing conversion.
    ''' </summary>
    Public Const SQL_C_UTINYINT As Integer = SQL_TINYINT + SQL_UNSIGNED_OFFSET
    '--------------------------------------
    '  bookmark constants
    '--------------------------------------

    Public Const SQL_C_BOOKMARK As Short = -18
    ''' <summary>
    ''' SQLExecDirect prepares and runs the text in one call, and TextLength may be SQL_NTS.
    ''' SQLExecute instead runs a statement already readied by SQLPrepare, so the same statement can
    ''' run again with new values in its bound parameter buffers.
    ''' </summary>
    Declare Function SQLExecDirect Lib "odbc32.dll" (ByVal StatementHandle As Integer, ByVal StatementText As String, ByVal TextLength As Short) As Short
    Declare Function SQLExecute Lib "odbc32.dll" (ByVal hstmt As Integer) As Short
    ''' <summary>
    ''' SQLFetch advances the cursor and fills the bound columns. It returns SQL_NO_DATA, 100, after
    ''' the last row, which ends a fetch loop.
    ''' </summary>
    Declare Function SQLFetch Lib "odbc32.dll" (ByVal StatementHandle As Integer) As Short

    '--------------------------------------
    '  parameter types
    '--------------------------------------

    Public Const SQL_PARAM_INPUT As Short = 1
    ''' <summary>
    ''' These give a parameter's direction in SQLBindParameter. For output directions, the driver
    ''' writes into the bound buffer after the statement runs, not when it is bound.
    ''' </summary>
    Public Const SQL_PARAM_INPUT_OUTPUT As Short = 2
    Public Const SQL_PARAM_OUTPUT As Short = 4

    Public Const SQL_RESULT_COL As Short = 3

    '--------------------------------------
    '  statement options
    '--------------------------------------

    Public Const SQL_MAX_ROWS As Short = 1
    ''' <summary>
    ''' These statement options are set through SQLSetStmtAttr with the value passed directly in
    ''' vParam. For example, SQL_CURSOR_TYPE with SQL_CURSOR_KEYSET_DRIVEN and SQL_CONCURRENCY with
    ''' SQL_CONCUR_LOCK give a cursor whose rows SQLSetPos can update or lock.
    ''' </summary>
    Public Const SQL_ASYNC_ENABLE As Short = 4
    Public Const SQL_CURSOR_TYPE As Short = 6
    Public Const SQL_CONCURRENCY As Short = 7
    ''' <summary>
    ''' SQL_ROWSET_SIZE sets how many rows SQLExtendedFetch returns at once, and so how many entries
    ''' its row status array must hold.
    ''' </summary>
    Public Const SQL_ROWSET_SIZE As Short = 9
    ''' <summary>
    ''' SQL_RETRIEVE_DATA set to SQL_RD_OFF lets a fetch move the cursor without filling the bound
    ''' buffers.
    ''' </summary>
    Public Const SQL_RETRIEVE_DATA As Short = 11

    '----- values for SQL_ASYNC_ENABLE
    Public Const SQL_ASYNC_ENABLE_OFF As Short = &H0
    Public Const SQL_ASYNC_ENABLE_ON As Short = &H1
    '----- values for SQL_CONCURRENCY
    Public Const SQL_CONCUR_LOCK As Short = 2

    '----- values for SQL_CURSOR_TYPE
    Public Const SQL_CURSOR_FORWARD_ONLY As Short = &H0
    Public Const SQL_CURSOR_KEYSET_DRIVEN As Short = &H1

    '----- values for SQL_RETRIEVE_DATA
    Public Const SQL_RD_OFF As Short = &H0
    Public Const SQL_RD_ON As Short = &H1
    Public Const SQL_RD_DEFAULT As Short = SQL_RD_ON

    '----- values for SQL_USE_BOOKMARKS
    Public Const SQL_UB_OFF As Short = &H0
    Public Const SQL_UB_ON As Short = &H1
    Public Const SQL_UB_DEFAULT As Short = SQL_UB_OFF
    '--------------------------------------
    '  Utility enumerations
    '--------------------------------------

    Public Const SQL_AUTOCOMMIT_DEFAULT As Short = SQL_AUTOCOMMIT_ON

    '-------------------------------------------------------------------------
    '  misc constants and options
    '-------------------------------------------------------------------------

    '--------------------------------------
    '  extended fetch options
    '--------------------------------------

    Public Const SQL_FETCH_NEXT As Short = 1
    ''' <summary>
    ''' These are fetch orientations for SQLExtendedFetch. FetchOffset is used by
    ''' SQL_FETCH_ABSOLUTE, SQL_FETCH_RELATIVE and SQL_FETCH_BOOKMARK, and moving backwards needs a
    ''' cursor type other than forward-only.
    ''' </summary>
    Public Const SQL_FETCH_FIRST As Short = 2
    Public Const SQL_FETCH_LAST As Short = 3
    Public Const SQL_FETCH_PRIOR As Short = 4
    Public Const SQL_FETCH_ABSOLUTE As Short = 5
    Public Const SQL_FETCH_RELATIVE As Short = 6
    Public Const SQL_FETCH_BOOKMARK As Short = 8

    ''' <summary>
    ''' SQLExtendedFetch writes one of these statuses into RowStatusArray for each row of the
    ''' rowset; SQL_ROW_NOROW marks slots past the end of the result.
    ''' </summary>
    Public Const SQL_ROW_SUCCESS As Short = 0
    Public Const SQL_ROW_DELETED As Short = 1
    Public Const SQL_ROW_UPDATED As Short = 2
    Public Const SQL_ROW_NOROW As Short = 3

    '--------------------------------------
    '  SetPos operations
    '--------------------------------------

    Public Const SQL_POSITION As Short = 0
    ''' <summary>
    ''' SQLSetPos applies one of these operations, through fOption, to iRow within the current
    ''' rowset. Row 0 means every row in the rowset, and fLock takes one of the lock options below.
    ''' </summary>
    Public Const SQL_REFRESH As Short = 1
    Public Const SQL_UPDATE As Short = 2
    Public Const SQL_DELETE As Short = 3
    Public Const SQL_ADD As Short = 4

    '--------------------------------------
    '  SetPos lock options
    '--------------------------------------

    Public Const SQL_LOCK_NO_CHANGE As Short = 0
    Public Const SQL_LOCK_EXCLUSIVE As Short = 1
    Public Const SQL_LOCK_UNLOCK As Short = 2

    ''' <summary>
    ''' SQL_DATA_AT_EXEC (-2) in a parameter's length or indicator buffer makes execution stop with
    ''' SQL_NEED_DATA. The caller then alternates SQLParamData, to learn which parameter is wanted,
    ''' with SQLPutData, to send its value, possibly in several pieces.
    ''' </summary>
    Public Const SQL_DATA_AT_EXEC As Short = (-2)
    '--------------------------------------
    '  NULL and other special length values
    '--------------------------------------
    Public Const SQL_NULL_DATA As Short = (-1)
    ''' <summary>
    ''' These nullability values describe columns, for example in the NULLABLE column of the
    ''' SQLColumns result. SQL_NULL_DATA instead is the indicator value that marks a NULL value
    ''' itself.
    ''' </summary>
    Public Const SQL_NO_NULLS As Short = 0
    Public Const SQL_NULLABLE As Short = 1
    Public Const SQL_NULLABLE_UNKNOWN As Short = 2
    ''' <summary>
    ''' SQLFreeHandle takes the same handle type used at allocation. Statements are freed before
    ''' their connection, and the connection is freed after SQLDisconnect but before its
    ''' environment.
    ''' </summary>
    Public Declare Function SQLFreeHandle Lib "odbc32.dll" (ByVal HandleType As Short, ByVal hdbc As Integer) As Short

    ''' <summary>
    ''' SQLPrepare takes its length as an Integer, unlike SQLExecDirect's Short, and SQL_NTS works
    ''' for either.
    ''' </summary>
    Public Declare Function SQLPrepare Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal szSqlStr As String, ByVal cbSqlStr As Integer) As Short

    ''' <summary>
    ''' SQLRowCount reports the rows affected by the last UPDATE, INSERT or DELETE; for other
    ''' statements a driver may return -1.
    ''' </summary>
    Public Declare Function SQLRowCount Lib "odbc32.dll" (ByVal hstmt As Integer, ByRef pcrow As Integer) As Short

    ''' <summary>
    ''' SQLConnect takes a data source name, a user and an authentication string, each followed by
    ''' its own length or SQL_NTS.
    ''' </summary>
    Declare Function SQLConnect Lib "odbc32.dll" (ByVal hdbc As Integer, ByVal szDSN As String, ByVal cbDSN As Short, ByVal szUID As String, ByVal cbUID As Short, ByVal szAuthStr As String, ByVal cbAuthStr As Short) As Short

    ''' <summary>
    ''' OutConnectionString receives the completed connection string, BufferLength gives its
    ''' capacity, and StringLength2Ptr the full length, which is larger than the buffer allows when
    ''' the output was cut short.
    ''' </summary>
    Declare Function SQLDriverConnect Lib "odbc32.dll" (ByVal ConnectionHandle As Integer, ByVal WindowHandle As Integer, ByVal InConnectionString As String, ByVal StringLength1 As Short, ByVal OutConnectionString As String, ByVal BufferLength As Short, ByRef StringLength2Ptr As Short, ByVal DriverCompletion As Short) As Short
    ''' <summary>
    ''' SQLCancel stops a statement that is running asynchronously or is in the middle of a
    ''' data-at-execution exchange.
    ''' </summary>
    Public Declare Function SQLCancel Lib "odbc32.dll" (ByVal hstmt As Integer) As Short

    Public Declare Function SQLGetConnectAttr Lib "odbc32.dll" (ByVal ConnectionHandle As Integer, ByVal Attr As Short, ByRef ValuePtr As Object, ByVal BufferLength As Short, ByRef StringLengthPtr As Integer) As Short

    ''' <summary>
    ''' Alias binds this name to the SQLGetConnectAttr entry point with an identical signature, so
    ''' only the name differs.
    ''' </summary>
    Public Declare Function SQLGetConnectOptionString Lib "odbc32.dll" Alias "SQLGetConnectAttr" (ByVal ConnectionHandle As Integer, ByVal Attr As Short, ByRef ValuePtr As Object, ByVal BufferLength As Short, ByRef StringLengthPtr As Integer) As Short

    ''' <summary>
    ''' SQLGetData reads one column of the current row after SQLFetch. For long values, repeated
    ''' calls return the next piece with SQL_SUCCESS_WITH_INFO, and SQL_NO_DATA once everything has
    ''' been returned. A NULL value sets StrLen_or_IndPtr to SQL_NULL_DATA.
    ''' </summary>
    Public Declare Function SQLGetData Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal iColumnNumber As Short, ByVal TargetType As Short, ByRef TargetValuePtr As Object, ByVal BufferLength As Integer, ByRef StrLen_or_IndPtr As Integer) As Short

    ''' <summary>
    ''' Like the alias after it, this binds to the SQLGetData entry point with the same signature;
    ''' the TargetType passed decides what the driver writes.
    ''' </summary>
    Public Declare Function SQLGetStringData Lib "odbc32.dll" Alias "SQLGetData" (ByVal hstmt As Integer, ByVal iColumnNumber As Short, ByVal TargetType As Short, ByRef TargetValuePtr As Object, ByVal BufferLength As Integer, ByRef StrLen_or_IndPtr As Integer) As Short

    Public Declare Function SQLGetNumericData Lib "odbc32.dll" Alias "SQLGetData" (ByVal hstmt As Integer, ByVal iColumnNumber As Short, ByVal TargetType As Short, ByRef TargetValuePtr As Object, ByVal BufferLength As Integer, ByRef StrLen_or_IndPtr As Integer) As Short

    ''' <summary>
    ''' For string answers, cbInfoOut reports their length; numeric answers have a fixed size.
    ''' </summary>
    Public Declare Function SQLGetInfo Lib "odbc32.dll" (ByVal hdbc As Integer, ByVal fInfoType As Short, ByRef rgbInfoValue As Object, ByVal cbInfoMax As Short, ByRef cbInfoOut As Short) As Short

    Public Declare Function SQLGetStmtAttr Lib "odbc32.dll" (ByVal hStatementHandle As Integer, ByVal fAttr As Short, ByRef ValuePtr As Object, ByVal BufferLength As Short, ByRef StringLengthPtr As Integer) As Short

    ''' <summary>
    ''' When SQLParamData returns SQL_NEED_DATA, prgbValue holds the value pointer bound for the
    ''' parameter it wants, which tells the caller what to send next through SQLPutData.
    ''' </summary>
    Public Declare Function SQLParamData Lib "odbc32.dll" (ByVal hstmt As Integer, ByRef prgbValue As Object) As Short

    Public Declare Function SQLPutData Lib "odbc32.dll" (ByVal hstmt As Integer, ByRef rgbValue As Object, ByVal cbValue As Integer) As Short

    ''' <summary>
    ''' With autocommit off, SQLDisconnect fails while a transaction is still open, so SQLEndTran
    ''' comes first.
    ''' </summary>
    Declare Function SQLDisconnect Lib "odbc32.dll" (ByVal hdbc As Integer) As Short

    Public Declare Function SQLExtendedFetch Lib "odbc32.dll" (ByVal hstmt As Integer, ByVal FetchOrientation As Short, ByVal FetchOffset As Integer, ByRef RowCountPtr As Integer, ByRef RowStatusArray As Short) As Short

    ''' <summary>
    ''' SQLMoreResults moves to the next result set or row count of a batch and returns SQL_NO_DATA
    ''' when none remain.
    ''' </summary>
    Public Declare Function SQLMoreResults Lib "odbc32.dll" (ByVal hstmt As Integer) As Short

End Module
