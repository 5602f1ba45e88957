' Holds the process-wide database settings for the panel server and the helpers built on them.
' When the module is first touched, its constructor runs Main. Main reads the provider and paths
' from the registry, lets SetUpDatabaseAttributes fill the shared connection-string globals, and
' loads the panel family table; SetSessionInfo can later redo that setup from a session record.
' The other methods read those globals. OpenConnection, checkConnection and ExecuteSQLQueries open
' connections from them, sql_now picks its date syntax by gODBC, and create_new_e2_db makes the
' next numbered Access file and records its name in the station table. Every method traces through
' LogTraceInfo and LogTraceError, which leave the pending Err values intact.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic.Compatibility
Imports SystemUtilityDNET
Imports CompassErrorsDNET
Module PanelDBMain

    Private system_mda_path As String
    Private mCompassPath As String
    ''' <summary>
    ''' Used as a directory prefix with no separator added, so it must end in a backslash, as the
    ''' default set in SetUpDatabaseAttributes does. It is assigned only in the Jet branch there,
    ''' and e2FileLen and create_new_e2_db build their file paths from it.
    ''' </summary>
    Private mdbPath As String
    Private E2Path As String
    Private HistoryPath As String
    ''' <summary>
    ''' The connection strings below are filled by SetUpDatabaseAttributes and
    ''' set_E2_connection_strings. The plain string is used for ExecuteSQLQueries, and the write
    ''' string for OpenConnection callers, checkConnection and create_new_e2_db.
    ''' </summary>
    Public gStr_connect As String
    Public gStr_connect_write As String
    Public gBool_gStr_connect_E2 As Boolean
    Public gStr_connect_E2 As String
    Public gStr_connect_E2_write As String
    Public gStr_connect_Log_write As String
    Public gStr_connect_History_write As String
    ''' <summary>
    ''' Set to FALSE at the start of each OpenConnection call and to TRUE only once the new
    ''' connection reports itself open.
    ''' </summary>
    Public gConnectionStringValid As Short
    ''' <summary>
    ''' Copied from the registry provider number in Main. Any nonzero value makes sql_now emit ODBC
    ''' timestamp escapes and makes set_E2_connection_strings reuse the main write string for the E2
    ''' strings.
    ''' </summary>
    Public gODBC As Short
    Public gStr_connect_Fixed As String
        Private FixedPath As String
    ''' <summary>
    ''' Holds the provider after SetUpDatabaseAttributes has clamped it to the PROVIDER_ range. Any
    ''' value outside 0 to LAST_PROVIDER falls back to PROVIDER_JET40.
    ''' </summary>
    Private gProvider As Short
    Const PROVIDER_JET40 As Short = 0
    Const PROVIDER_SQLSERVER As Short = 1
    Const LAST_PROVIDER As Short = 1


    Public Const PANEL_PHONE_INDEX As Short = 5
    Public Const REGPATH_SHELL As String = "Software\Honeywell\COMPASS\Shell"
    Public Const REGPATH_CONN_STRING As String = "Software\Honeywell\COMPASS\ConnectionString"
    Public Const REGKEY_DOWNLOAD As String = "DownloadOS"
    Public Const REGKEY_E20001 As String = "E20001OS"
    Public Const REGKEY_FIXED As String = "FixedOS"
    Public Const REGKEY_HISTORY As String = "HistoryOS"
    Public Const REGKEY_PANELSUPP As String = "PanelSuppOS"
    Public Const download_caption As String = "Compass 2.0 Downloader"
    Public Const SUBSCRIBER_STATUS_DELETED As Short = 0
    Public Const SUBSCRIBER_STATUS_NORMAL_ACCOUNT As Short = 1
    Public Const SUBSCRIBER_STATUS_TEMPLATE As Short = 2
    Public Const SUBSCRIBER_EVDARIO_PANELS As Short = 4
    Public Const SUBSCRIBER_STATUS_TEMPLATE_EVDARIO As Short = 5
    Public g_IsEvdario As Boolean
    Public gobjCompassError As clsAppError
    Public Const UNATTENDED_SERVER_USER As Short = -2
    Public Const GFID_ACCOUNT_DEFAULTED As Short = 1305
    Public Const GFID_ACCOUNT_TEMPLATED As Short = 1339
    Public Const GFID_ACCOUNT_IMPORTED As Short = 1426
    Public Const GFID_ACCOUNT_DELETED As Short = 2164
    Public Const GFID_ACCOUNT_DATA_SAVED As Short = 2380
    Public Const GFID_ACCOUNT_MIGRATED As Short = 2638
    Public Const GFID_ACCOUNT_COPIED As Short = 2857
    Public gSessionValid As Short
    Public Const CMD_SELECT As Short = 0
    Public Const CMD_INSERT As Short = 1
    Public Const CMD_UPDATE As Short = 2
    Public Const CMD_DELETE As Short = 3
    Public Const RC_SUCCESS As Short = -1
    Public Const TRACE_LEVEL_0 As Short = 0
    Public objTrace As TracesLib.Diagnose
    Public Const SHELL_TRACE_LOG As Short = 0 'ABOvE C++
    Public Const USER_INTERACTION_TRACE_LOG As Short = 7 'ABOvE C++

    Public Structure PanelFamilyRevIdStruct
        Dim PanelFamily As Short
        Dim PanelModel As Short
        Dim PanelVersion As Short
        Dim PanelTypeRevId As Short
    End Structure
    ''' <summary>
    ''' Filled by LoadPanelFamilyRevId with entries at indices 1 and 2. Index 0 keeps the zero
    ''' defaults of the structure.
    ''' </summary>
    Public PanelFamilyRevId() As PanelFamilyRevIdStruct
    Public Event RecordsetError(ByRef ErrNum As Integer, ByRef sqlString As String)

    ''' <summary>
    ''' The InstallationUtil.dll routine, in managed code: the connection string with each PWD= or
    ''' Password= value replaced by stars, for traces.
    ''' </summary>
    Public Function ReplacePasswordWithStarInConnString(ByVal strConnectionString As String) As String
        ' The "" prefix turns a Nothing argument into an empty string. Each key match is
        ' case-insensitive, and $1 keeps the key as it was typed. For example, "Server=x;Pwd=abc;"
        ' becomes "Server=x;Pwd=****;", because the replaced value runs only up to the next
        ' semicolon.
        Return System.Text.RegularExpressions.Regex.Replace("" & strConnectionString, "(?i)\b(PWD|Password)\s*=[^;]*", "$1=****")
    End Function
    ''' <summary>
    ''' The owner window handed to GetSqlPath: 0, the desktop (user32 is not there under Mono).
    ''' </summary>
    Public Function GetDesktopWindow() As Integer
        Return 0
    End Function

    Public Function sql_now() As String
        'This function returns
        '01/16/98 08:49:05 AM
        'Converts it to 1998-01-16 08:49:05

        On Error GoTo l_ErrorHandler
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  sql_now", "Function Entry")

        ' Any nonzero gODBC takes the ODBC branch. Otherwise the current time is written as its
        ' OLE Automation date number, the form JET_DateToSQL produces. Both results start with a
        ' space, so callers can append them directly after an operator or keyword.
        If (gODBC) Then
            sql_now = " {ts '" & VB6.Format(Now, "yyyy-mm-dd hh:nn:ss") & "'}"
        Else
            ' If JET_DateToSQL re-raises an error, the handler below logs it, and the function
            ' returns without a value.
            sql_now = " " & PanelDBMain.JET_DateToSQL(Now.ToOADate())
        End If
l_ExitFunction:
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  sql_now", "Function Exit")
        Exit Function
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  sql_now", Err.Description, Err.Number)
        GoTo l_ExitFunction

    End Function

    Public Function JET_DateToSQL(ByVal d As Double) As String
        On Error GoTo l_ErrorHandler

        Dim sTemp As String
        Dim sDateTime As String
        Dim dFraction As Double

        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  JET_DateToSQL", "Function Entry")
        'parse vDateTime into cDate, nTime
        sDateTime = Int(d)
        dFraction = d - Int(d)
        If dFraction Then sDateTime = sDateTime & VB6.Format(dFraction, ".000000")

        'find/replace the comma decimal locale format with "." US decimal format
        sDateTime = Replace(sDateTime, ",", ".")

        JET_DateToSQL = sDateTime
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  JET_DateToSQL", "JET_DateToSQL = " & JET_DateToSQL)
l_ExitFunction:
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  JET_DateToSQL", "Function Exit")

        Exit Function
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  JET_DateToSQL", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  JET_DateToSQL", Err.Description, Err.Number)
        ' Every error is re-raised to the caller. The trace calls above keep Err intact, so the
        ' original number, source and description survive the logging.
        Select Case Err.Number
        Case Else
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select

        Resume l_ExitFunction
        Resume
    End Function

    Public Function ODBC_DateToSQL(ByRef d As Object) As String
        '////////////////////////////////////////////////////////////////////////////////
        '/// Description : Get an Access date (d) as a ODBC escape sequence
        '///                 "{d 'yyyy-mm-dd'}"
        '///                 {t 'hh:nn:ss'}
        '///                 {ts 'yyyy-mm-dd hh:nn:ss'}
        '/// Preconditions : d = VT_DATE
        '/// Inputs : ByVal d As Variant
        '/// Return : d as ODBC dt escape sequence {ts '...'}
        '////////////////////////////////////////////////////////////////////////////////

        On Error GoTo l_ErrorHandler

        Dim vType As VariantType
        Dim sTemp As String

        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  ODBC_DateToSQL", "Function Entry")
        vType = VarType(d)

        ' A DBNull argument becomes the bare SQL keyword Null, without quotes. Any other value
        ' goes through VB6.Format, so it must be something Format can read as a date.
        If IsDBNull(d) Then
            ODBC_DateToSQL = "Null"
        Else
            ODBC_DateToSQL = "{ts '" & VB6.Format(d, "yyyy-mm-dd hh:nn:ss") & "'}"
        End If
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  ODBC_DateToSQL", "ODBC_DateToSQL  = " & ODBC_DateToSQL)
l_ExitFunction:
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  ODBC_DateToSQL", "Function Exit")
        Exit Function
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  ODBC_DateToSQL", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  ODBC_DateToSQL", Err.Description, Err.Number)
        ' The error is not re-raised. The function resumes at the exit label and returns an empty
        ' result to the caller.
        Select Case Err.Number
        Case Else
        End Select

        Resume l_ExitFunction
        Resume
    End Function

    Public Function e2FileLen(ByVal e2_file As String) As Integer
        On Error GoTo l_ErrorHandler

        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  e2FileLen", "Function Entry")

        ' The file name is resolved against mCompassPath. Any error, such as a missing file, is
        ' logged and yields 0.
        e2FileLen = FileLen(mCompassPath & e2_file)

l_ExitFunction:
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  e2FileLen", "Function Exit")
        Exit Function
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  e2FileLen", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  e2FileLen", Err.Description, Err.Number)
        Select Case Err.Number
        Case Else
        End Select
        e2FileLen = 0
        Resume l_ExitFunction
        Resume
    End Function

    Public Function set_E2_connection_strings(ByVal e2_file As String)
        Dim FullE2Path As String
        Dim regObj As CRegistry = New CRegistry()
        On Error GoTo l_ErrorHandler

        ' With ODBC in use, the E2 data lives behind the same connection as the main database, so
        ' both E2 strings copy gStr_connect_write. Otherwise both are read from the
        ' connection-string registry key via GetSqlPath.
        If (gODBC) Then
            gStr_connect_E2_write = gStr_connect_write
            gStr_connect_E2 = gStr_connect_write
            ' Marks that the E2 strings have been set. Both branches set it, but it stays
            ' unchanged when an error jumps to the handler first.
            gBool_gStr_connect_E2 = True
        Else
            FullE2Path = mCompassPath & e2_file
            Dim tempRegObj As CRegistry = New CRegistry()
            regObj.key = REGPATH_CONN_STRING
            gStr_connect_E2_write = regObj.GetSqlPath(GetDesktopWindow)
            gStr_connect_E2 = regObj.GetSqlPath(GetDesktopWindow)
            gBool_gStr_connect_E2 = True
        End If

        'logging
        Dim strConnection As String
        strConnection = ReplacePasswordWithStarInConnString(gStr_connect_E2_write)
        strConnection = ReplacePasswordWithStarInConnString(gStr_connect_E2)

l_ExitFunction:
        Exit Function
l_ErrorHandler:
        ' Errors are only logged. The caller gets no failure signal, and the E2 strings may keep
        ' their previous values.
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  e2FileLen", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  e2FileLen", Err.Description, Err.Number)
        GoTo l_ExitFunction
    End Function

    Public Function create_new_e2_db(ByVal current_e2_file As String) As String
        On Error GoTo l_ErrorHandler
        Dim cat As ADOX.Catalog
        Dim cnn As ADODB.Connection
        Dim sql As String
        Dim obj As Object
        Dim key As ADOX.Key
        Dim recStation As ADODB.Recordset
        Dim new_e2_file_name As String
        Dim newE2file As String
        Dim idx As ADOX.Index
        Dim tbl1 As ADOX.Table
        Dim cat1 As ADOX.Catalog
        Dim col1 As ADOX.Column
        Dim Path As String
        Dim bUseAdox As Short
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  create_new_e2_db", "Function Entry")

        ' The file number is the four characters after the two-letter prefix. Under Option Strict
        ' Off, the string plus 1 is computed numerically, so "e20001.mdb" gives "0001", then 2,
        ' then "e20002.mdb". A name without digits there raises an error, which ends in error 517.
        obj = Mid(current_e2_file, 3, 4)
        obj += 1
        new_e2_file_name = "e2" + VB6.Format(obj, "0000") + ".mdb"
        sql = "Select * from station"
        recStation = New ADODB.Recordset
        cnn = New ADODB.Connection
        cnn.ConnectionString = gStr_connect_write
        cnn.Open()
        recStation.CursorLocation = CursorLocationEnum.adUseClient
        ' The station recordset is opened with a client cursor and pessimistic locking before the
        ' new file is created. Its current row receives the new file name further down and is
        ' saved with Update, so the table must hold at least one row.
        recStation.Open(sql, cnn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  create_new_e2_db", "sql = " + sql)
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  create_new_e2_db", "gStr_connect_write = " + ReplacePasswordWithStarInConnString(gStr_connect_write))
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  create_new_e2_db", "b4 calling recStation.Open sql, gStr_connect_write")

        '''''''''' ACCESS ''''''''''
        cat = New ADOX.Catalog()
        'Create the database with default new connection
        cat.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + mCompassPath + new_e2_file_name + ";Jet OLEDB:Engine Type=3;")
        ' Set to True just before the test, so the ADOX branch builds the table. The SQL branch
        ' below would instead reach the new file through set_E2_connection_strings and
        ' OpenConnection.
        bUseAdox = True

        If bUseAdox Then
            tbl1 = New ADOX.Table

            With tbl1
                .Name = "Panel_e2"

                'Append the columns
                With .Columns
                    .Append("panel_id", ADOX.DataTypeEnum.adInteger)
                    .Append("E2_New", ADOX.DataTypeEnum.adVarWChar, 255)
                    .Append("E2_New_LongBinary", ADOX.DataTypeEnum.adLongVarBinary)
                    .Append("E2_Upload", ADOX.DataTypeEnum.adVarWChar, 255)
                    .Append("E2_Upload_LongBinary", ADOX.DataTypeEnum.adLongVarBinary)
                    .Append("E2_Current", ADOX.DataTypeEnum.adVarWChar, 255)
                    .Append("E2_Current_LongBinary", ADOX.DataTypeEnum.adLongVarBinary)
                    .Append("E2_DOS", ADOX.DataTypeEnum.adVarWChar, 255)
                    .Append("E2_DOS_LongBinary", ADOX.DataTypeEnum.adLongVarBinary)
                End With

                ' Marks each column as nullable, so a new Panel_e2 row can be added with only some
                ' of its text and binary columns filled.
                .Columns("panel_id").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns("E2_DOS").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns("E2_DOS_LongBinary").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns("E2_New").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns("E2_New_LongBinary").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns("E2_Upload").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns("E2_Upload_LongBinary").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns("E2_Current").Attributes = ADOX.ColumnAttributesEnum.adColNullable
                .Columns("E2_Current_LongBinary").Attributes = ADOX.ColumnAttributesEnum.adColNullable
            End With

            'Append the table
            cat.Tables.Append(tbl1)

            ' A unique index on panel_id named PrimaryKey is added first. The primary key object
            ' follows, both on the same column.
            idx = New ADOX.Index
            idx.Name = "PrimaryKey"
            idx.Columns.Append("panel_id", ADOX.DataTypeEnum.adVarWChar)
            cat.Tables("Panel_e2").Indexes.Append(idx)

            'Create key
            'Note: key created only if column defined as PK
            'Note: Jet provider does not support SQL enforcement of key
            key = New ADOX.Key()
            key.Name = "panel_id"
            key.Type = ADOX.KeyTypeEnum.adKeyPrimary
            key.Columns.Append("panel_id")

            'Append the key to the table
            'We must specify the table name and the related column name
            cat.Tables("Panel_e2").Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

            'release obj. variables
            cat = Nothing
        Else
            Dim cnnCreateE2Table As ADODB.Connection = New ADODB.Connection()
            Call set_E2_connection_strings(new_e2_file_name)
            cnnCreateE2Table.ConnectionString = OpenConnection(gStr_connect_E2_write).ConnectionString
            sql = "Create table Panel_e2 ("
            sql &= "Panel_id LONG Constraint PrimaryKey PRIMARY KEY, "
            sql &= "E2_New TEXT (255), "
            sql &= "E2_New_LongBinary LONGBINARY, "
            sql &= "E2_Upload TEXT (255), "
            sql &= "E2_Upload_LongBinary LONGBINARY, "
            sql &= "E2_Current TEXT (255), "
            sql &= "E2_Current_LongBinary LONGBINARY, "
            sql &= "E2_DOS TEXT (255), "
            sql &= "E2_DOS_LongBinary LONGBINARY "
            sql &= ");"
            cnnCreateE2Table.Execute(sql, , ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  create_new_e2_db sql = ", sql)
        End If
        ' Records the new file name in the e2_file field of the current station row. Update
        ' commits it, and the same name is returned to the caller.
        recStation.Fields("e2_file").Value = new_e2_file_name

        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  create_new_e2_db  ", "new_e2_file_name = " + new_e2_file_name)
        recStation.Update()
l_ExitFunction:
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  create_new_e2_db", "Function Exit")
        ' This cleanup also runs after the -2147217805 case resumes here. In that case the new
        ' name is still returned, even though the station update may not have completed.
        If (recStation IsNot Nothing) Then
            recStation.Close()
            recStation = Nothing
        End If
        If (cnn IsNot Nothing) Then
            cnn.Close()
            cnn = Nothing
        End If
        Return new_e2_file_name
        Exit Function
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  Create_new_e2_db", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  Create_new_e2_db", Err.Description, Err.Number)
        Select Case Err.Number
        ' For these error numbers, Resume re-executes the statement that failed, with no limit on
        ' the number of tries.
        Case 3197
            Resume
        Case 3186, 3260
            Resume
        ' This error number falls through to Resume l_ExitFunction: the connections are closed and
        ' the computed name is returned without raising.
        Case -2147217805
        Case Else
            ' Any other error clears the name and cancels a pending edit on the station row. It
            ' then closes both objects and raises error 517, so the caller never receives a partly
            ' recorded file name.
            new_e2_file_name = ""
            If (recStation IsNot Nothing) Then
                If recStation.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    If recStation.EditMode <> ADODB.EditModeEnum.adEditNone Then recStation.CancelUpdate()
                    recStation.Close()
                End If
                recStation = Nothing
            End If
            If (cnn IsNot Nothing) Then
                If cnn.State <> ADODB.ObjectStateEnum.adStateClosed Then cnn.Close()
                cnn = Nothing
            End If
            Err.Raise(517, "DBPanelServer, ERR_CANNOT_CREATE_NEW_E2_DATABASE")
        End Select
        Resume l_ExitFunction
        Stop
    End Function

    Public Function DoubleApostrophe(ByVal sBr As String) As String
        On Error GoTo l_ErrorHandler
        Dim iPos As Integer
        Dim sTmp As String
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  create_new_e2_db", "Function Entry")
        '///////////////////////////////////////////////////////////////////////////////////
        'change all the single Quote('') into double single quote('')
        '///////////////////////////////////////////////////////////////////////////////////
        If Len(sBr) = 0 Then
            ' An empty input returns the function's still-unassigned result, Nothing, rather than
            ' an empty string.
            Return DoubleApostrophe
        End If
        ' Each pass copies the text up to and including the next quote, adds a second quote, and
        ' continues with the remainder. For "O'Brien", iPos is 2, sTmp becomes "O''", and sBr
        ' becomes "Brien", giving "O''Brien".
        iPos = InStr(sBr, "'")
        Do While iPos
            sTmp = sTmp & Microsoft.VisualBasic.Left(sBr, iPos) & "'"
            sBr = Microsoft.VisualBasic.Right(sBr, Len(sBr) - iPos)
            iPos = InStr(sBr, "'")
        Loop
        DoubleApostrophe = sTmp & sBr

l_ExitFunction:
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  create_new_e2_db", "Function Exit")
        Exit Function
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  DoubleApostrophe", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  DoubleApostrophe", Err.Description, Err.Number)

        GoTo l_ExitFunction
    End Function

    Public Function OpenConnection(ByRef ConnectionString As String) As ADODB.Connection
        On Error GoTo l_ErrorHandler
        Dim FormattedConnectionString As String
        Dim cnn As ADODB.Connection
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  ConnectionString", "Function Entry")

        ' The flag is cleared before the attempt, so a failed open leaves it FALSE for code that
        ' checks it afterwards.
        gConnectionStringValid = FALSE
        cnn = New ADODB.Connection()
        ' Only the masked copy is traced. The real string, password included, goes to the
        ' connection.
        FormattedConnectionString = ReplacePasswordWithStarInConnString(ConnectionString)
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  ConnectionString", "ConnectionString = " + FormattedConnectionString)
        cnn.ConnectionString = ConnectionString
        cnn.Open()
        If (cnn.State = ADODB.ObjectStateEnum.adStateOpen) Then
            gConnectionStringValid = TRUE
            OpenConnection = cnn
        End If
l_ExitFunction:
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  ConnectionString", "Function Exit")
        Exit Function
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  OpenConnection", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  OpenConnection", Err.Description, Err.Number)
        ' Any failure is also written to the application log as a warning. It is then replaced by
        ' error 516, so callers see a single number for every cause of a failed open, and the
        ' original number is lost.
        My.Application.Log.WriteEntry(Err.Description & "(" & Err.Number & ")", TraceEventType.Warning)
        Err.Raise(516, "DBPanelServer, ERR_NO_DATABASE_CONNECTION")
        Resume l_ExitFunction
        Resume
    End Function

    Public Sub SetUpDatabaseAttributes(ByVal provider As Short, ByVal databasepath As String, ByVal systemmdapath As String, ByVal develop As Short)
        Dim sqlconnection As CRegistry = New CRegistry()
        On Error GoTo l_ErrorHandler

        ' Clamps an out-of-range provider number. For example, 7 and -1 both become
        ' PROVIDER_JET40, while 1 selects SQL Server.
        If (provider < PROVIDER_JET40) Or (provider > LAST_PROVIDER) Then
            gProvider = PROVIDER_JET40
        Else
            gProvider = provider
        End If

        Dim connect_authentication, connect_provider, connect_persist As String
        ' In the SQL Server branch, the log and history strings and gStr_connect all copy the
        ' single write string. No file paths are set there, so mCompassPath keeps whatever value
        ' it had before.
        Select Case gProvider
            Case PROVIDER_SQLSERVER
                connect_provider = "Provider=SQLOLEDB"
                connect_authentication = "User ID=sa;Password="
                sqlconnection = New CRegistry()
                sqlconnection.key = REGPATH_CONN_STRING
                gStr_connect_write = sqlconnection.GetSqlPath(GetDesktopWindow)
                gStr_connect_Fixed = sqlconnection.GetValue((REGKEY_FIXED))

                gStr_connect_Log_write = gStr_connect_write
                gStr_connect_History_write = gStr_connect_write
                gStr_connect = gStr_connect_write
            Case Else
                sqlconnection = New CRegistry()
                sqlconnection.key = REGPATH_CONN_STRING
                '' new conection string construction
                gStr_connect = sqlconnection.GetSqlPath(GetDesktopWindow)
                gStr_connect_write = sqlconnection.GetSqlPath(GetDesktopWindow)

                gStr_connect_Log_write = sqlconnection.GetSqlPath(GetDesktopWindow)
                gStr_connect_History_write = sqlconnection.GetSqlPath(GetDesktopWindow)

                gStr_connect_Fixed = sqlconnection.GetValue((REGKEY_FIXED))

                connect_provider = "Provider=Microsoft.Jet.OLEDB.4.0;"
                connect_authentication = "User ID=<user>;password=<password>;"
                connect_persist = "Persist Security Info=False;"

                ' A nonzero develop flag overrides systemmdapath. Otherwise an empty systemmdapath
                ' selects the default file, and a non-empty one must end in a separator, because
                ' the file name is appended directly.
                If develop Then
                    system_mda_path = "p:\dev\dl\exe\system.mda"
                Else
                    If systemmdapath = "" Then
                        system_mda_path = "C:\compass\exe\system.mda"
                    Else
                        system_mda_path = systemmdapath & "system.mda"
                    End If
                End If

                mCompassPath = databasepath
                If mCompassPath = "" Then
                    mCompassPath = "C:\compass\database\"
                End If
                mdbPath = mCompassPath & "download.mdb"
                E2Path = mCompassPath & "E20001.mdb"
                HistoryPath = mCompassPath & "history.mdb"
                FixedPath = "c:\compass\EXE\Fixed.mdb"
        End Select

        Dim e2_file As String
        e2_file = "e20001.mdb"
        ' The E2 strings are always set up for the first E2 file after the main strings. In ODBC
        ' mode they copy gStr_connect_write, so this call must come after that string is assigned.
        Call set_E2_connection_strings(e2_file)
l_ExitFunction:
        Exit Sub
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  SetUpDatabaseAttributes", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  SetUpDatabaseAttributes", Err.Description, Err.Number)
        ' Setup errors are logged and swallowed. The globals may then be only partly filled, and
        ' callers are not told.
        GoTo l_ExitFunction
    End Sub

    Public Sub SetSessionInfo(ByVal recSession As ADODB.Recordset)

        On Error GoTo l_ErrorHandler

        Dim mProvider As Short
        Dim ms_CompassPath As String
        Dim ms_SystemPath As String
        Dim mDevelop As Short
        ' The session is marked invalid before anything is read. An empty recordset leaves it that
        ' way and returns without changing the database settings.
        gSessionValid = FALSE
        If recSession.State <> ADODB.ObjectStateEnum.adStateOpen Then
            recSession.Open()
        End If
        If recSession.EOF Then
            Exit Sub
        End If
        With recSession
            mProvider = .Fields("provider").Value
            ' Prefixing "" turns a DBNull field into an empty string, which lets
            ' SetUpDatabaseAttributes fall back to its default paths.
            ms_CompassPath = "" & .Fields("databasepath").Value
            ms_SystemPath = "" & .Fields("systemmdapath").Value
            mDevelop = .Fields("develop").Value
        End With

        Call SetUpDatabaseAttributes(mProvider, ms_CompassPath, ms_SystemPath, mDevelop)

l_ExitFunction:
        Exit Sub
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  Map_OperatorProperties_to_str", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  Map_OperatorProperties_to_str", Err.Description, Err.Number)
        ' Unlike setup errors, any error while reading the session is re-raised, after
        ' gSessionValid is cleared again.
        Select Case Err.Number
        Case Else
            gSessionValid = FALSE
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume l_ExitFunction
        Resume

    End Sub

    ''' <summary>
    ''' Runs Main before the module is first used, as the component's start-up did.
    ''' </summary>
    Sub New()
        Main()
    End Sub

    Public Sub Main()
        Dim gRegistry As CRegistry
        Dim MDAPath As String
        Dim gFixedMDBPath As String
        Dim gProviderString As String
        Dim gProvider As Short
        Dim mDevelop As Short
        On Error GoTo l_ErrorHandler
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  main", "Function ENTRY")

        gobjCompassError = New clsAppError()

        gRegistry = New CRegistry()
        gRegistry.key = REGPATH_SHELL
        ' The registry values map onto SetUpDatabaseAttributes parameters by position.
        ' DownloadMDBPath becomes the database folder, and FixedMDBPath is passed as the system
        ' MDA folder.
        MDAPath = gRegistry.GetValue("DownloadMDBPath")
        gProviderString = gRegistry.GetValue("DBProvider")
        gFixedMDBPath = gRegistry.GetValue("FixedMDBPath")
        ' A missing or non-numeric DBProvider value selects provider 0. The same number also sets
        ' gODBC, so provider 1 switches date literals and E2 strings to the ODBC form.
        If Not (IsNumeric(gProviderString)) Then
            gProvider = 0
        Else
            gProvider = gProviderString
        End If
        ' for testing purposes------
        gODBC = gProvider
        '---- end of test

        g_IsEvdario = FALSE

        ' SetUpDatabaseAttributes must run before LoadPanelFamilyRevId. Neither step is skipped on
        ' an earlier error, because any failure jumps to the handler, which logs to the
        ' application log and exits without raising.
        SetUpDatabaseAttributes(gProvider, MDAPath, gFixedMDBPath, mDevelop)
        LoadPanelFamilyRevId()
l_ExitFunction:
        If ((gRegistry Is Nothing) = False) Then
            gRegistry = Nothing
        End If
        LogTraceInfo(0, "DBPanelServer   PanelDBMain.bas  main", "Function EXIT")
        Exit Sub
l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  Map_OperatorProperties_to_str", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  Map_OperatorProperties_to_str", Err.Description, Err.Number)
        My.Application.Log.WriteEntry(Err.Description & "(" & Err.Number & ")", TraceEventType.Warning)
        GoTo l_ExitFunction
    End Sub

    Public Function checkConnection(ByRef CN As ADODB.Connection) As Short
        ' A missing connection is opened from gStr_connect_write. OpenConnection raises error 516
        ' on failure, and with no handler here the error reaches the caller.
        If (CN Is Nothing) = True Then
            CN = New ADODB.Connection()
            CN = OpenConnection(gStr_connect_write)

        End If
        ' An open connection is reused as it is. Any other state is closed unless already closed,
        ' and the connection is then replaced by a fresh one from OpenConnection. So the function
        ' returns TRUE or raises.
        If CN.State = ObjectStateEnum.adStateOpen Then
            checkConnection = TRUE
        Else
            If CN.State <> ObjectStateEnum.adStateClosed Then
                CN.Close()
            End If
            If (CN Is Nothing) = True Then
                CN = New Connection()
            End If
            CN = OpenConnection(gStr_connect_write)
            checkConnection = TRUE
        End If
    End Function

    Public Function GetOrderByClause(ByRef lIndex As Integer) As String
        On Error GoTo l_ErrorHandler
        ' Each index from 0 to 7 selects a sort column. Index 5 is the only one not grouped by
        ' Subscriber_status first, matching PANEL_PHONE_INDEX. Any other index leaves the result
        ' unassigned, so nothing is appended.
        Select Case lIndex
            Case 0
                GetOrderByClause = " ORDER BY Subscriber_status, Subscriber.receiver_group, Subscriber.account_number"
            Case 1
                GetOrderByClause = " ORDER BY Subscriber_status, Subscriber.last_name"
            Case 2
                GetOrderByClause = " ORDER BY Subscriber_status, Subscriber.first_name"
            Case 3
                GetOrderByClause = " ORDER BY Subscriber_status, Subscriber.zip"
            Case 4
                GetOrderByClause = " ORDER BY Subscriber_status, Subscriber.business"
            Case 5
                GetOrderByClause = " ORDER BY panel.panel_phone"
            Case 6
                GetOrderByClause = " ORDER BY Subscriber_status, subscriber.user_field1"
            Case 7
                GetOrderByClause = " ORDER BY Subscriber_status, subscriber.user_field2"
        End Select
l_ExitFunction:
        Exit Function

l_ErrorHandler:
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  Map_OperatorProperties_to_str", "************************ERROR*****************", Err.Number)
        LogTraceError(0, "DBPanelServer   PanelDBMain.bas  Map_OperatorProperties_to_str", Err.Description, Err.Number)
        GoTo l_ExitFunction

    End Function

    Public Sub LogTraceInfo(ByRef nEnum As Integer, ByRef strContext As String, ByRef strMsg As String)
        On Error GoTo EH
        ' The trace object is created on first use. Any error while creating it or writing to it
        ' discards the object, so the next call tries to create it again, and tracing never raises
        ' to the caller.
        If (objTrace Is Nothing) Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not (objTrace Is Nothing) Then
            objTrace.Trace_Info(nEnum, strContext, strMsg)
        End If

SQ:
        Exit Sub
EH:
        Select Case Err.Number()
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        GoTo SQ
    End Sub

    Public Sub LogTraceError(ByRef nEnum As Integer, ByRef strContext As String, ByRef strErrMsg As String, ByRef strErrCode As Integer)

        Dim sErrDesc As String
        Dim lErrNo As Integer
        Dim sErrFile As String
        Dim sErrSource As String
        Dim lErrContext As Integer
        ' The pending error is saved before On Error GoTo resets Err. Callers log from inside
        ' their own handlers and then test or re-raise Err.Number, which works only because these
        ' values are restored afterwards.
        sErrDesc = Err.Description
        lErrNo = Err.Number
        sErrFile = Err.HelpFile
        sErrSource = Err.Source
        lErrContext = Err.HelpContext
        On Error GoTo EH
        If (objTrace Is Nothing) Then
            objTrace = New TracesLib.Diagnose
        End If
        If Not (objTrace Is Nothing) Then
            objTrace.Trace_Err(nEnum, strContext, strErrMsg, strErrCode)
        End If

SQ:
        Err.Description = sErrDesc
        Err.Number = lErrNo
        Err.HelpFile = sErrFile
        Err.Source = sErrSource
        Err.HelpContext = lErrContext
        Exit Sub
EH:
        Select Case Err.Number()
            Case 462
                objTrace = Nothing
            Case Else
                objTrace = Nothing
        End Select
        GoTo SQ
    End Sub

    Private Sub LoadPanelFamilyRevId()

        ' ReDim gives indices 0 to 2, and only 1 and 2 are filled. Code that scans this array sees
        ' index 0 as all zeros.
        ReDim PanelFamilyRevId(2)

        'Dialer 1000
        PanelFamilyRevId(1).PanelFamily = 14
        PanelFamilyRevId(1).PanelModel = 96
        PanelFamilyRevId(1).PanelVersion = 100
        PanelFamilyRevId(1).PanelTypeRevId = 905

        'Dialer 1010
        PanelFamilyRevId(2).PanelFamily = 14
        PanelFamilyRevId(2).PanelModel = 96
        PanelFamilyRevId(2).PanelVersion = 110
        PanelFamilyRevId(2).PanelTypeRevId = 768

    End Sub

    Public Function ExecuteSQLQueries(ByVal sql As String) As Integer
        ' The preset -10 is overwritten by Execute with the number of affected rows. On any error
        ' the function returns 0, its default value, because the result is assigned only after a
        ' successful Execute.
        Dim nRecordsAffected As Integer = -10
        On Error GoTo errHandler
        Dim cnnttt As ADODB.Connection
        cnnttt = New Connection()
        With cnnttt
            ' Uses the plain gStr_connect, not the write string. A new connection is opened and
            ' closed on every call.
            .ConnectionString = gStr_connect
            .Open()
            .Execute(sql, nRecordsAffected, ADODB.CommandTypeEnum.adCmdText Or ADODB.ExecuteOptionEnum.adExecuteNoRecords)
        End With
        ExecuteSQLQueries = nRecordsAffected
exitFunc:
        If Not (cnnttt Is Nothing) Then
            If cnnttt.State() = ADODB.ObjectStateEnum.adStateOpen Then
                cnnttt.Close()
            End If
            cnnttt = Nothing
        End If
        Exit Function
errHandler:
        LogTraceInfo(SHELL_TRACE_LOG, "DBPanelServer->clsDisconnectedRecordSet->Execute", "sql = " & sql)
        LogTraceError(SHELL_TRACE_LOG, "DBPanelServer->clsDisconnectedRecordSet->Execute", Err.Description, Err.Number)
        Select Case Err.Number
        Case Else
        End Select
        ' Failures reach callers only through the RecordsetError event, which carries the error
        ' number and the SQL text. The function itself does not raise.
        RaiseEvent RecordsetError(Err.Number, sql)
        Resume exitFunc
        Resume
    End Function
End Module
