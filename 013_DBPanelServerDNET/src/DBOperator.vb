' Reads and writes operator accounts and their per-user settings in an ADO database: the Users
' table, user_preferences, user_security_options, User_Login_Info and a second account table,
' GG_User_Codes, whose passwords pass through EncodePass. Each statement is built as text, with
' most string values passed through SqlText and numbers concatenated directly, then run through
' clsDisconnectedRecordset.Execute, clsDBProduct.Execute, ExecuteSQLQueries or a connection opened
' from gStr_connect. The shared flag gODBC picks between two spellings of column names
' (user_id/preference_id or user/preference, bare or bracketed value) and between two date literal
' styles. Preference and security-option saves compare the new value with a caller-supplied
' default and insert a row only when the value differs from it, so a missing row stands for the
' default. Security-option saves share one connection and transaction, opened by the public method
' and passed ByRef to the private per-option writers.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Exposed to COM under the ProgId in the attribute, so late-bound callers create it by that
''' string. Members open their own helper objects or connections on each call, and the only data
''' kept between calls are the two option-id fields below.
''' </summary>
<System.Runtime.InteropServices.ProgId("DBOperator_NET.DBOperator")> Public Class DBOperator


    ''' <summary>
    ''' Option id that SaveOptionValue leaves untouched: when option_id equals this value it jumps
    ''' straight to its exit, so the option is never inserted, updated or deleted through
    ''' SaveSecurityOptions.
    ''' </summary>
    Private iUserType As Integer = 28
    ''' <summary>
    ''' Option id that SaveOptionValue handles specially: when a row for it already exists and the
    ''' new value equals the default, the row is deleted rather than updated.
    ''' </summary>
    Private iUserAddModify As Integer = 29

    ''' <summary>
    ''' Native exports of EncodeUtil.dll, bound on first call through the relative path shown; a
    ''' Declare without a charset modifier marshals these strings as ANSI.
    ''' </summary>
    Private Declare Function Encode Lib "..\DLL\EncodeUtil.dll" (ByVal text As String, ByVal p1 As String) As String
    Private Declare Function Decode Lib "..\DLL\EncodeUtil.dll" (ByVal text As String, ByVal p1 As String) As String
    ''' <summary>
    ''' Takes the user name and the password; both callers trim the inputs first and then drop the
    ''' last character of the returned string before storing it.
    ''' </summary>
    Private Declare Function EncodePass Lib "..\DLL\EncodeUtil.dll" (ByVal text As String, ByVal p1 As String) As String

    Private Properties As OperatorProps

    ''' <summary>
    ''' Looks up one operator either by id or by credentials and hands back the recordset from
    ''' clsDisconnectedRecordset with User_ID, name and password; an empty recordset means no match.
    ''' Errors are re-raised to the caller with their original number, source and description.
    ''' </summary>
    Public Function DBOperatorProperties(ByVal Operator_Re As Operator_Renamed.OperatorProps) As ADODB.Recordset
        On Error GoTo ErrorHandle
        Dim Sql As String
        Dim cds As clsDisconnectedRecordset
        cds = New clsDisconnectedRecordset
        Dim rs As New ADODB.Recordset

        Sql = "SELECT User_ID, name, password"
        Sql = Sql & " FROM Users"

        ' A positive id takes priority, so the name and password are ignored whenever operator_id
        ' is above zero; an id of 0 or less falls back to the credential match.
        If Operator_Re.operator_id > 0 Then
            Sql = Sql & " WHERE User_id  = " & Operator_Re.operator_id
        Else
            ' Both values are trimmed and quote-escaped. Example: Name " sam " and password "it's"
            ' give WHERE name = 'sam' AND password = 'it''s'.
            Sql = Sql & " WHERE name = '" & SqlText(Trim(CStr(Operator_Re.Name))) & "' AND password = '" & SqlText(Trim(CStr(Operator_Re.password))) & "'"
        End If


        ' The returned recordset is handed to the caller, and only the local references are
        ' cleared afterwards.
        rs = cds.Execute(Sql)
        DBOperatorProperties = rs
        rs = Nothing
        cds = Nothing


BailOut:
        Exit Function
ErrorHandle:
        ' Every error takes the Case Else branch and is raised again unchanged.
        Select Case Err.Number
            Case Else

                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function

    ''' <summary>
    ''' Same lookup as DBOperatorProperties, but it also returns User_type_id, and the credential
    ''' branch additionally requires a matching user type.
    ''' </summary>
    Public Function DBOperatorProperties1(ByVal Operator_Re As Operator_Renamed.OperatorProps) As ADODB.Recordset
        On Error GoTo ErrorHandle
        Dim Sql As String
        Dim cds As clsDisconnectedRecordset
        cds = New clsDisconnectedRecordset
        Dim rs As New ADODB.Recordset

        Sql = "SELECT User_ID, name, password, User_type_id"
        Sql = Sql & " FROM Users"

        If Operator_Re.operator_id > 0 Then
            Sql = Sql & " WHERE User_id  = " & Operator_Re.operator_id
        Else
            ' User_type_id is compared as a quoted text literal, trimmed and quote-escaped like
            ' the name and password.
            Sql = Sql & " WHERE name = '" & SqlText(Trim(CStr(Operator_Re.Name))) & "' AND password = '" & SqlText(Trim(CStr(Operator_Re.password))) & "' AND User_type_id = '" & SqlText(Trim(CStr(Operator_Re.User_type_id))) & "'"
        End If


        rs = cds.Execute(Sql)
        DBOperatorProperties1 = rs
        rs = Nothing
        cds = Nothing


BailOut:
        Exit Function
ErrorHandle:
        Select Case Err.Number
            Case Else

                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function

    ''' <summary>
    ''' Overload that takes the operator as a serialized string; Map_str_to_OperatorProperties fills
    ''' the local Properties, and the query is then built from whatever that call left there. Unlike
    ''' the other overload, it writes trace entries and logs errors before raising them again.
    ''' </summary>
    Public Function DBOperatorProperties(ByVal str_properties As String) As ADODB.Recordset
        On Error GoTo ErrorHandle
        Dim Sql As String
        Dim rc As String
        Dim cds As clsDisconnectedRecordset
        Dim rs As New ADODB.Recordset
        ' This local hides the class-level Properties field for the whole body of this method.
        Dim Properties As Operator_Renamed.OperatorProps

        LogTraceInfo(0, "DBOperatorProperties", "fUNCTION eNTRY")
        ' The mapping result is stored in rc but not tested here, unlike SaveProperties, which
        ' stops when the mapper returns 0.
        rc = Map_str_to_OperatorProperties(str_properties, Properties)
        Sql = "SELECT User_ID, name, password"
        Sql = Sql & " FROM Users"

        If Properties.operator_id > 0 Then
            Sql = Sql & " WHERE User_id  = " & Properties.operator_id
        Else
            Sql = Sql & " WHERE name = '" & SqlText(Trim(CStr(Properties.Name))) & "' AND password = '" & SqlText(Trim(CStr(Properties.password))) & "'"
        End If

        cds = New clsDisconnectedRecordset
        rs = cds.Execute(Sql)
        ' Only the id lookup writes the full SQL to the trace; the credential lookup logs just the
        ' trimmed name, so the password literal does not reach the log.
        If Properties.operator_id > 0 Then
            LogTraceInfo(0, "DBOperatorProperties", "Executed sql = " & Sql)
        Else
            LogTraceInfo(0, "DBOperatorProperties", "Executed sql for name = " & Trim(CStr(Properties.Name)))
        End If

        DBOperatorProperties = rs
        If Not rs Is Nothing Then rs = Nothing
        If Not cds Is Nothing Then cds = Nothing
BailOut:
        Exit Function
ErrorHandle:
        ' The error is written to the trace under this label before being raised again.
        LogTraceError(0, "DBPAnelServer.dll->DBOperator->Get_DBOperatorProperties", Err.Description, Err.Number)
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function

    ''' <summary>
    ''' Returns every Users row with its four account columns. There is no error handler, so
    ''' database errors reach the caller directly.
    ''' </summary>
    Public ReadOnly Property AllOperators() As ADODB.Recordset
        Get

            Dim cds As New clsDisconnectedRecordset
            Dim Sql As String
            Sql = "SELECT User_ID, Name, Password, User_type_id FROM Users"
            Dim rs As New ADODB.Recordset
            rs = cds.Execute(Sql)
            AllOperators = rs
            rs = Nothing

            If Not cds Is Nothing Then cds = Nothing
        End Get

    End Property

    ''' <summary>
    ''' Returns all columns of Global_security_options through clsDBProduct rather than
    ''' clsDisconnectedRecordset; errors are raised again to the caller.
    ''' </summary>
    Public ReadOnly Property DBOperatorDefaultSecurityOptions() As ADODB.Recordset
        Get
            On Error GoTo ErrorHandle

            Dim prduct As New PTDBServerDNET.clsDBProduct
            Dim sql As String
            sql = "SELECT * from Global_security_options"
            Dim rs As New ADODB.Recordset
            rs = prduct.Execute(sql)
            DBOperatorDefaultSecurityOptions = rs
            rs = Nothing

BailOut:
            ' Reached only on the success path, because the handler's Err.Raise leaves the
            ' property first.
            If Not prduct Is Nothing Then prduct = Nothing
            Exit Property
ErrorHandle:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume BailOut
            Resume

        End Get

    End Property

    ''' <summary>
    ''' Loads one operator by id, including group_id. User_type_Id is added to the column list only
    ''' when IsUserTypeFieldPresent finds that column, so the query works on databases with or
    ''' without it.
    ''' </summary>
    Public ReadOnly Property DBOperatorPropertiesOption(ByVal OperatorId As Integer) As ADODB.Recordset
        Get

            On Error GoTo ErrorHandle

            Dim Sql As String

            Dim cds As clsDisconnectedRecordset
            cds = New clsDisconnectedRecordset
            Dim rs As New ADODB.Recordset
            Dim Bresult As Boolean
            ' IsUserTypeFieldPresent runs its own full SELECT on Users on every call, so each read
            ' of this property queries the table twice.
            Bresult = IsUserTypeFieldPresent()
            If Bresult = True Then
                Sql = "SELECT User_type_Id, User_ID, name, password, group_id"
            Else
                Sql = "SELECT User_ID, name, password, group_id"
            End If

            Sql = Sql & " FROM Users"
            Sql = Sql & " WHERE User_id  = " & OperatorId

            rs = cds.Execute(Sql)

            DBOperatorPropertiesOption = rs
            rs = Nothing

            If Not cds Is Nothing Then cds = Nothing
BailOut:
            Exit Property
ErrorHandle:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume BailOut
            Resume

        End Get

    End Property

    ''' <summary>
    ''' Counts User_Security_Options rows whose global_option_id is 1 and whose value is the text
    ''' '-1', across all users. When the connection from OpenConnection is not open, it closes it
    ''' and returns 0, the Short default; there is no error handler.
    ''' </summary>
    Public ReadOnly Property MasterCount() As Short

        Get
            Dim myconnect As ADODB.Connection
            Dim sql As String
            Dim rs As ADODB.Recordset
            Dim myCount As Short


            myconnect = OpenConnection(gStr_connect)
            If myconnect.State = ADODB.ObjectStateEnum.adStateOpen Then
                'do nothing
            Else
                ' Close is called on the failed connection before bailing out, so no further query
                ' is attempted.
                myconnect.Close()
                GoTo BailOut
            End If

            sql = "SELECT Count(*) AS Master_Count from User_Security_Options"
            ' The constant 1 is concatenated as text, giving "global_option_id = 1".
            sql = sql & " WHERE global_option_id = " & 1
            ' The value column is compared as a quoted string, matching how SaveOptionValue writes
            ' values ('-1', '0').
            sql = sql & " AND value = '-1'"
            rs = New ADODB.Recordset
            rs = myconnect.Execute(sql, , ADODB.CommandTypeEnum.adCmdText)
            ' COUNT(*) yields one row even when nothing matches, so the EOF branch is a fallback;
            ' a count above 32767 overflows the Short result.
            If rs.EOF Then
                MasterCount = 0
            Else
                MasterCount = rs.Fields(0).Value
            End If

            rs = Nothing
            myconnect.Close()


BailOut:
        End Get
    End Property

    Public WriteOnly Property myDBOperatorPreferences(ByVal preference_id As Integer, ByVal operator_id As Integer) As String
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Returns the Global_Option_Id and Value pairs stored for one user; options without a row are
    ''' not listed. Errors are logged and absorbed, so on failure the caller gets Nothing instead of
    ''' an exception.
    ''' </summary>
    Public ReadOnly Property DBOperatorSecurityOptions(ByVal operator_id As Integer) As ADODB.Recordset
        Get
            On Error GoTo ErrorHandle
            Dim Sql As String
            Dim myDBoperator_preferences As ADODB.Recordset
            Dim myCDS As clsDisconnectedRecordset
            Dim retVal_rc As Short

            retVal_rc = 0
            LogTraceInfo(retVal_rc, "DBPanelServer.dll->DBOperator->DBOperatorSecurityOptions", "Function ENTRY")
            Sql = "SELECT user_security_options.Global_Option_Id, user_security_options.Value"
            Sql = Sql & " FROM user_security_options"
            Sql = Sql & " WHERE user_id=" & operator_id & ";"

            myDBoperator_preferences = New ADODB.Recordset

            retVal_rc = 0
            LogTraceInfo(retVal_rc, "DBPanelServer.dll->DBOperator->DBOperatorSecurityOptions", "Sql = " & Sql)

            myCDS = New clsDisconnectedRecordset
            myDBoperator_preferences = myCDS.Execute(Sql)

            DBOperatorSecurityOptions = myDBoperator_preferences
            myDBoperator_preferences = Nothing

' Shared exit for the success and error paths; it writes the exit trace and releases the helper.
BailOut:
            retVal_rc = 0
            LogTraceInfo(retVal_rc, "DBPanelServer.dll->DBOperator->DBOperatorSecurityOptions", "Function Exit")
            If Not myCDS Is Nothing Then myCDS = Nothing
            Exit Property
ErrorHandle:
            retVal_rc = 0
            LogTraceError(retVal_rc, "DBPanelServer.dll->DBOperator->DBOperatorSecurityOptions", Err.Description, Err.Number)
            ' Jumping to BailOut without assigning the property leaves its result as Nothing.
            GoTo BailOut
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when at least one Users row has exactly this name and 0 otherwise; True and False
    ''' convert to those Short values because Option Strict is Off. The name is not trimmed here,
    ''' unlike in the credential lookups, so " sam" and "sam" are different names.
    ''' </summary>
    Public Function DBnameExists(ByVal OperatorName As String) As Short
        Dim sql As String
        Dim myCDS As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset

        sql = "SELECT name FROM users WHERE name = '" & SqlText(OperatorName) & "'"
        rs = New ADODB.Recordset
        myCDS = New clsDisconnectedRecordset
        rs = myCDS.Execute(sql)
        If Not rs.EOF Then
            DBnameExists = True

        Else
            DBnameExists = False
        End If


        ' The recordset is closed only if it is still open, then released along with the helper.
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not myCDS Is Nothing Then myCDS = Nothing


    End Function

    ''' <summary>
    ''' Returns the User_ID of the first row whose name matches exactly, or 0 when none does. The
    ''' result is a Short, so an id above 32767 overflows on assignment.
    ''' </summary>
    Public Function DBGetOperatorID(ByVal OperatorName As String) As Short
        Dim sql As String
        Dim myCDS As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        sql = "SELECT User_Id FROM users WHERE name = '" & SqlText(OperatorName) & "'"
        rs = New ADODB.Recordset
        myCDS = New clsDisconnectedRecordset
        rs = myCDS.Execute(sql)
        If Not rs.EOF Then

            DBGetOperatorID = rs.Fields("User_ID").Value

        Else


            DBGetOperatorID = 0

        End If

        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not myCDS Is Nothing Then myCDS = Nothing

    End Function

    ''' <summary>
    ''' Creates an operator from a serialized property string, then finds the new row's id by
    ''' selecting on the same name and password. It returns that id, or 0 when the follow-up select
    ''' finds nothing; the ByRef arguments are not modified.
    ''' </summary>
    Public Function Add_Import(ByRef str_OperatorProperties As String, ByRef group_id As Integer) As Integer
        On Error GoTo ErrorHandle
        Dim rc As Short
        Dim sql As String
        Dim i As Integer
        Dim cds As clsDisconnectedRecordset
        Dim str_group_id As String
        Dim rs As ADODB.Recordset
        Dim Properties As Operator_Renamed.OperatorProps

        ' A group_id of -1 becomes the SQL keyword Null; any other value is written as a bare
        ' number, e.g. 4 gives "..., 4);".
        If group_id = -1 Then
            str_group_id = "Null"
        Else
            str_group_id = group_id
        End If

        ' The mapper's return code is not tested, so a failed parse still leads to an insert built
        ' from Properties.
        rc = Map_str_to_OperatorProperties(str_OperatorProperties, Properties)
        sql = "INSERT INTO users ([name], [password], [group_id])"
        sql = sql & " VALUES ('" & SqlText(Properties.Name) & "', '" & SqlText(Properties.password) & "', " & str_group_id & ");"
        ' ExecuteSQLQueries runs the insert; the new id is not returned by it, hence the separate
        ' select that follows.
        ExecuteSQLQueries(sql)

        ' The id is recovered by matching name and password; if several rows share both, the first
        ' row returned supplies the id.
        sql = "SELECT user_id FROM users WHERE users.name = '" & SqlText(Properties.Name) & "' AND users.password = '" & SqlText(Properties.password) & "'"
        rs = New ADODB.Recordset
        cds = New clsDisconnectedRecordset
        rs = cds.Execute(sql)
        ' When RecordCount is 0, i keeps its Integer default of 0, which becomes the result.
        If rs.RecordCount > 0 Then
            i = CType(rs.Fields(0).Value, Integer)
        End If
        Add_Import = i

' Cleanup runs only on success; on error the handler raises before reaching it.
BailOut:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not cds Is Nothing Then cds = Nothing

        Exit Function
ErrorHandle:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function

    '--------------------------------------------------------------------------------------
    'PURP: Add the operator to the DB.
    'PARMS: str_OperatorProperties As String
    'RETS : integer - user_id of the new operator
    '--------------------------------------------------------------------------------------
    Public Function AddByUDT(ByRef str_OperatorProperties As String) As Integer
        ' Same insert-then-reselect sequence as Add_Import, except that group_id is always Null.
        On Error GoTo ErrorHandle
        Dim rc As Short
        Dim sql As String
        Dim i As Integer
        Dim cds As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim str_group_id As String
        Dim Properties As Operator_Renamed.OperatorProps

        str_group_id = "Null"

        rc = Map_str_to_OperatorProperties(str_OperatorProperties, Properties)
        sql = "INSERT INTO users ([name], [password], [group_id])"
        sql = sql & " VALUES ('" & SqlText(Properties.Name) & "', '" & SqlText(Properties.password) & "', " & str_group_id & ");"
        ExecuteSQLQueries(sql)

        sql = "SELECT user_id FROM users WHERE users.name = '" & SqlText(Properties.Name) & "' AND users.password = '" & SqlText(Properties.password) & "'"
        rs = New ADODB.Recordset
        cds = New clsDisconnectedRecordset
        rs = cds.Execute(sql)
        If rs.RecordCount > 0 Then
            i = CType(rs.Fields(0).Value, Integer)
        End If
        AddByUDT = i

BailOut:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not cds Is Nothing Then cds = Nothing

        Exit Function
ErrorHandle:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function


    ''' <summary>
    ''' Creates an operator from plain name and password arguments with a Null group and returns the
    ''' new user_id found by the reselect, or 0 if none is found.
    ''' </summary>
    Public Function Add(ByVal Name As String, ByVal password As String) As Integer
        On Error GoTo ErrorHandle
        Dim sql As String
        Dim i As Integer
        Dim cds As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim str_group_id As String

        str_group_id = "Null"

        sql = "INSERT INTO users ([name], [password], [group_id])"
        sql = sql & " VALUES ('" & SqlText(Name) & "', '" & SqlText(password) & "', " & str_group_id & ");"
        ExecuteSQLQueries(sql)

        sql = "SELECT user_id FROM users WHERE users.name = '" & SqlText(Name) & "' AND users.password = '" & SqlText(password) & "'"
        rs = New ADODB.Recordset
        cds = New clsDisconnectedRecordset
        rs = cds.Execute(sql)
        If rs.RecordCount > 0 Then
            i = CType(rs.Fields(0).Value, Integer)
        End If
        Add = i

BailOut:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not cds Is Nothing Then cds = Nothing

        Exit Function
ErrorHandle:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function


    ''' <summary>
    ''' Adds User_type_id, written as a quoted text value, to both the insert and the reselect, so
    ''' the returned id must match the name, password and type together.
    ''' </summary>
    Public Function Add(ByVal Name As String, ByVal password As String, ByVal user_Type As String) As Integer
        On Error GoTo ErrorHandle
        Dim sql As String
        Dim i As Integer
        Dim cds As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset
        Dim str_group_id As String

        str_group_id = "Null"

        sql = "INSERT INTO users ([name], [password], [User_type_id], [group_id])"
        sql = sql & " VALUES ('" & SqlText(Name) & "', '" & SqlText(password) & "', '" & SqlText(user_Type) & "', " & str_group_id & ");"
        ExecuteSQLQueries(sql)

        sql = "SELECT user_id FROM users WHERE users.name = '" & SqlText(Name) & "' AND users.password = '" & SqlText(password) & "' AND users.User_type_id = '" & SqlText(user_Type) & "'"
        rs = New ADODB.Recordset
        cds = New clsDisconnectedRecordset
        rs = cds.Execute(sql)
        If rs.RecordCount > 0 Then
            i = CType(rs.Fields(0).Value, Integer)
        End If
        Add = i

BailOut:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not cds Is Nothing Then cds = Nothing

        Exit Function
ErrorHandle:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function


    ''' <summary>
    ''' Adds an account to GG_User_Codes with an encoded password and fixed attribute values,
    ''' returning 1 when the insert runs. The stored User_Name is the name as passed, while the
    ''' encoding uses the trimmed name and password.
    ''' </summary>
    Public Function AddPiranhaUser(ByVal Name As String, ByVal password As String) As Integer

        On Error GoTo ErrorHandle

        Dim sql As String
        Dim i As Integer
        Dim j As Integer
        Dim Cyptedpass1 As String
        Dim Cyptedpass As String
        Dim Attributes As Short
        Dim Permitted As Short

        Cyptedpass1 = EncodePass(Trim(Name), Trim(password))
        ' Mid keeps characters 1 through Len-1, dropping the final one; a nine-character encoder
        ' result is stored as its first eight characters.
        Cyptedpass = Mid(Cyptedpass1, 1, Len(Cyptedpass1) - 1)
        Permitted = 1
        ' The Attributes column value and the two attribute literals in the VALUES list are fixed
        ' for every account created here.
        Attributes = 8191

        sql = "INSERT INTO GG_User_Codes ([User_Name], [Password], [Attributes], [Piranha_Programming_Attributes1], [Piranha_Programming_Attributes2] )"
        sql = sql & " VALUES ('" & SqlText(Name) & "', '" & SqlText(Cyptedpass) & "', " & Attributes & ", -63559, 1 );"

        ExecuteSQLQueries(sql)
        i = Permitted
BailOut:
        ' i holds Permitted (1) only when the insert completed; errors leave through the handler's
        ' Err.Raise before this line is reached.
        AddPiranhaUser = i
        Exit Function

ErrorHandle:
        Permitted = 0
        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume


    End Function


    '--------------------------------------------------------------------------------------
    'PURP: Delete the operator from the DB.
    'PARMS: operator_id - operator_id of the Operator.
    'RETS : short - return code
    '--------------------------------------------------------------------------------------
    Public Function Delete(ByRef operator_id As Integer) As Short
        ' Removes an operator and the rows that reference it, issuing four separate DELETEs on a
        ' private connection in this order: login history, preferences, security options, then the
        ' users row. No transaction wraps them, so a failure after the first statement leaves the
        ' earlier deletes in place.
        On Error GoTo ErrorHandle
        Dim myconnection As ADODB.Connection
        Dim sql As String
        Dim n As Integer
        Dim retVal_rc As Short
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->Delete", "Function Entryoperator_id =  " & operator_id)
        n = -10
        myconnection = New ADODB.Connection

        ' The connection string comes from the shared gStr_connect, so this uses the same database
        ' as the helper classes.
        myconnection.ConnectionString = gStr_connect
        myconnection.Open()

        sql = "DELETE FROM user_login_info WHERE user_id = " & operator_id
        ' adCmdText plus adExecuteNoRecords runs the text as a command without building a result
        ' set; n receives the affected-row count.
        myconnection.Execute(sql, n, ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)


        sql = "DELETE FROM User_Preferences WHERE user_id = " & operator_id
        myconnection.Execute(sql, n, ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)

        sql = "DELETE FROM user_security_options WHERE user_id = " & operator_id
        myconnection.Execute(sql, n, ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)

        sql = "DELETE FROM users WHERE user_id = " & operator_id
        myconnection.Execute(sql, n, ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)

BailOut:
        ' The close and release run on the success path and after a resumed error.
        If myconnection.State = ADODB.ObjectStateEnum.adStateOpen Then myconnection.Close()
        If Not myconnection Is Nothing Then

            myconnection = Nothing
        End If
        Exit Function
ErrorHandle:
        Select Case Err.Number
            ' For this error number, when the description names user_login_info, execution resumes
            ' at the next statement, so the remaining deletes still run; other errors are raised
            ' again.
            Case -2147217865
                If InStr(1, Err.Description, "user_login_info") > 0 Then

                    Resume Next
                End If
            Case Else

                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
    End Function

    '--------------------------------------------------------------------------------------
    'PURP: Delete the piranha user from GG_User_Codes.
    'PARMS: Name - user name in GG_User_Codes.
    'RETS : short - return code
    '--------------------------------------------------------------------------------------
    Public Function DeletePiranhaUser(ByRef Name As String) As Short

        ' Deletes the GG_User_Codes row with exactly this User_Name through ExecuteSQLQueries. An
        ' error with this number whose description names GG_User_Codes is passed over with Resume
        ' Next; other errors are raised again.
        On Error GoTo ErrorHandle
        Dim rc As Short
        Dim sql As String
        Dim retVal_rc As Short
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->DeletePiranhaUser", "Function Entry")

        sql = "DELETE FROM GG_User_Codes WHERE User_Name = '" & SqlText(Name) & "'"
        ExecuteSQLQueries(sql)

BailOut:
        Exit Function
ErrorHandle:
        Select Case Err.Number
            Case -2147217865
                If InStr(1, Err.Description, "GG_User_Codes") > 0 Then

                    Resume Next
                End If
            Case Else

                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
    End Function

    '--------------------------------------------------------------------------------------
    'PURP: Check if the operator specified by operator_id is currently logged in.
    'PARMS: operator_id - operator_id of the Operator.
    'RETS : short - -1 if the operator is logged in, otherwise 0.
    '--------------------------------------------------------------------------------------
    Public Function CheckIfOperatorIsLoggedIn(ByRef operator_id As Integer) As Short
        ' Returns -1 when the user's most recent User_Login_Info row, the one with the highest
        ' Login_used_id, has no Logout_DateTime, and 0 otherwise.
        On Error GoTo ErrorHandle
        Dim rc As Short
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim myCDS As clsDisconnectedRecordset
        Dim retVal_rc As Short

        rc = 0
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->CheckIfOperatorIsLoggedIn", "Function Entryoperator_id =  " & operator_id)
        ' The outer MAX without GROUP BY always yields one row: it holds the latest Login_used_id
        ' if that row is still open, or Null otherwise. Example: rows 4 (logged out) and 7 (no
        ' logout) give 7, so -1; if row 7 has a logout time, the result is Null, so 0. A user with
        ' no rows also gets Null, so 0.
        sql = "SELECT MAX(Login_used_id) FROM User_Login_Info WHERE user_ID = " & operator_id & " AND Logout_DateTime IS NULL" & " AND Login_used_id = (SELECT MAX(Login_used_id) FROM User_Login_Info WHERE user_ID = " & operator_id & ")"
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->CheckIfOperatorIsLoggedIn", "sql =  " & sql)
        rs = New ADODB.Recordset
        myCDS = New clsDisconnectedRecordset

        rs = myCDS.Execute(sql)

        If (rs.RecordCount > 0) Then
            ' A Null maximum means no open latest login, so rc stays 0.
            If IsDBNull(rs.Fields(0).Value) Then
                rc = 0
            Else
                rc = -1
            End If
        End If

        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not myCDS Is Nothing Then myCDS = Nothing
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->CheckIfOperatorIsLoggedIn", "Function Exit")
        ' rc starts at 0, so 0 is returned when the recordset has no rows at all.
        CheckIfOperatorIsLoggedIn = rc
        Exit Function
ErrorHandle:
        retVal_rc = 0
        LogTraceError(retVal_rc, "DBPanelServer->DBOperator.cls->CheckIfOperatorIsLoggedIn", Err.Description, Err.Number)
        Select Case Err.Number
            ' An error naming user_login_info resumes at the next statement; any other error is
            ' logged above and raised again.
            Case -2147217865
                If InStr(1, Err.Description, "user_login_info") > 0 Then

                    Resume Next
                End If
            Case Else

                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
    End Function

    '--------------------------------------------------------------------------------------
    'PURP: check if the piranha user exists in GG_User_Codes.
    'PARMS: Name - user name in GG_User_Codes.
    'RETS : short - return code
    '--------------------------------------------------------------------------------------
    Public Function CheckIfPiranhaUserExists(ByRef Name As String) As Short

        ' Returns -1 when GG_User_Codes has at least one row with exactly this User_Name; with no
        ' rows, the function result stays at its Short default of 0. Errors are traced, and one
        ' naming GG_User_Codes resumes at the next statement.
        On Error GoTo ErrorHandle

        Dim rc As Short
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim myCDS As clsDisconnectedRecordset
        Dim retVal_rc As Short

        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->CheckIfPiranhaUserExists", "Function Entry")

        sql = "SELECT * FROM GG_User_Codes WHERE User_Name = '" & SqlText(Name) & "'"
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->CheckIfPiranhaUserExists", "sql =  " & sql)

        rs = New ADODB.Recordset
        myCDS = New clsDisconnectedRecordset

        rs = myCDS.Execute(sql)

        ' Both RecordCount and EOF are checked; a non-empty result from the helper gives -1.
        If (rs.RecordCount > 0) Then
            If Not rs.EOF Then
                CheckIfPiranhaUserExists = -1
            Else
                CheckIfPiranhaUserExists = 0
            End If
        End If

BailOut:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not myCDS Is Nothing Then myCDS = Nothing
        retVal_rc = 0
        ' This exit trace reports the local rc, which this method never changes from 0; the
        ' returned value is the one set in the branch above.
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->CheckIfPiranhaUserExists", "Function Exit     rc =  " & rc)
        Exit Function

ErrorHandle:
        retVal_rc = 0
        LogTraceError(retVal_rc, "DBPanelServer->DBOperator.cls->CheckIfPiranhaUserExists", Err.Description, Err.Number)

        Select Case Err.Number
            Case -2147217865
                If InStr(1, Err.Description, "GG_User_Codes") > 0 Then

                    Resume Next
                End If
            Case Else

                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume
    End Function



    ''' <summary>
    ''' Stores one user preference so that a row exists only for non-default values. It reads the
    ''' current row, then deletes it when the new value equals the default, updates it when the
    ''' value differs, or inserts a row when none exists and the value differs. Returns -1 after the
    ''' statement runs.
    ''' </summary>
    Public Function SavePreference(ByVal preference_id As Integer, ByVal operator_id As Integer, ByRef newvalue As String, ByRef DefaultValue As String) As Short
        On Error GoTo ErrorHandle
        Dim cds As clsDisconnectedRecordset
        Dim sz_oldvalue As String
        Dim rc As Short
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim i As Short

        ' gODBC nonzero uses the user_id/preference_id columns with a bare value column; zero uses
        ' user/preference and brackets [value]. Preference and SaveLayoutPreference make the same
        ' choice, so all three must agree on the flag.
        If gODBC <> 0 Then
            sql = "SELECT value FROM user_preferences"
            sql = sql & " WHERE user_id = " & operator_id
            sql = sql & " AND preference_id = " & preference_id
        Else
            sql = "SELECT [value] FROM user_preferences"
            sql = sql & " WHERE user = " & operator_id
            sql = sql & " AND preference = " & preference_id
        End If

        rs = New ADODB.Recordset
        cds = New clsDisconnectedRecordset
        rs = cds.Execute(sql)

        ' rc is -1 when a row already exists for this user and preference, and 0 otherwise; it
        ' selects between the delete/update and insert branches.
        If Not rs.EOF Then
            sz_oldvalue = rs.Fields("Value").Value & ""
            rc = -1
        Else
            rc = 0
        End If


        If rc <> 0 Then
            ' Example with an existing row: default "10" and new "10" delete the row so the
            ' default applies again; default "10" and new "12" update it to '12'.
            If DefaultValue = newvalue Or (IsDBNull(DefaultValue) And newvalue = "") Then
                If gODBC <> 0 Then
                    sql = "DELETE FROM user_preferences WHERE user_id = " & operator_id & " and preference_id =" & preference_id
                Else
                    sql = "DELETE FROM user_preferences WHERE user = " & operator_id & " and preference =" & preference_id
                End If
            Else
                If gODBC <> 0 Then
                    sql = "UPDATE user_preferences SET  value = '" & SqlText(newvalue) & "'"
                    sql = sql & " WHERE user_id = " & operator_id & " and preference_id =" & preference_id
                Else
                    sql = "UPDATE user_preferences SET [value] = '" & SqlText(newvalue) & "'"
                    sql = sql & " WHERE user = " & operator_id & " and preference =" & preference_id
                End If
            End If
        Else

            ' Without an existing row, a value different from the default is inserted. If the
            ' value equals the default, sql still holds the SELECT built above, and
            ' ExecuteSQLQueries runs that read again, so no row is written.
            If DefaultValue <> newvalue Or (IsDBNull(DefaultValue) And Not (IsDBNull(newvalue) Or newvalue = "")) Then

                If gODBC <> 0 Then
                    sql = "INSERT INTO user_preferences ([user_id], [preference_id], [value])"
                    ' The numeric ids are written as quoted literals here, while the WHERE clauses
                    ' in this method use them unquoted.
                    sql = sql & " VALUES ('" & operator_id & "', '" & preference_id & "', '" & SqlText(newvalue) & "');"
                Else
                    sql = "INSERT INTO user_preferences ([user], [preference], [value])"
                    sql = sql & " VALUES ('" & operator_id & "', '" & preference_id & "', '" & SqlText(newvalue) & "');"
                End If

            End If

        End If


        ExecuteSQLQueries(sql)
        ' -1 is returned once ExecuteSQLQueries completes; errors leave through the handler's
        ' Err.Raise.
        i = -1

BailOut:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not cds Is Nothing Then cds = Nothing

        SavePreference = i
        Exit Function


ErrorHandle:
        i = 0
        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function
    ''' <summary>
    ''' Same default-aware decision as SavePreference, applied to the tg_layout column of the same
    ''' user_preferences rows. The delete branch removes the whole row, including its value column,
    ''' and SavePreference's delete likewise removes tg_layout, because both settings share one row
    ''' per user and preference.
    ''' </summary>
    Public Function SaveLayoutPreference(ByVal preference_id As Integer, ByVal operator_id As Integer, ByRef newvalue As String, ByRef DefaultValue As String) As Short
        On Error GoTo ErrorHandle
        Dim cds As clsDisconnectedRecordset
        Dim rc As Short
        Dim rs As ADODB.Recordset
        Dim sql As String
        Dim i As Short

        If gODBC <> 0 Then
            sql = "SELECT tg_layout FROM user_preferences"
            sql = sql & " WHERE user_id = " & operator_id
            sql = sql & " AND preference_id = " & preference_id
        Else
            sql = "SELECT tg_layout FROM user_preferences"
            sql = sql & " WHERE user = " & operator_id
            sql = sql & " AND preference = " & preference_id
        End If

        rs = New ADODB.Recordset
        cds = New clsDisconnectedRecordset
        rs = cds.Execute(sql)

        ' Only the existence of the row is tested; the current tg_layout content is not compared
        ' with newvalue.
        If Not rs.EOF Then
            rc = -1
        Else
            rc = 0
        End If


        If rc <> 0 Then
            If DefaultValue = newvalue Or (IsDBNull(DefaultValue) And newvalue = "") Then
                If gODBC <> 0 Then
                    sql = "DELETE FROM user_preferences WHERE user_id = " & operator_id & " and preference_id =" & preference_id
                Else
                    sql = "DELETE FROM user_preferences WHERE user = " & operator_id & " and preference =" & preference_id
                End If
            Else
                If gODBC <> 0 Then
                    ' The layout is written as a quoted text literal; LayoutPreference reads the
                    ' column back as bytes and decodes them as UTF-8.
                    sql = "UPDATE user_preferences SET  tg_layout = '" & SqlText(newvalue) & "'"
                    sql = sql & " WHERE user_id = " & operator_id & " and preference_id =" & preference_id
                Else
                    sql = "UPDATE user_preferences SET tg_layout = '" & SqlText(newvalue) & "'"
                    sql = sql & " WHERE user = " & operator_id & " and preference =" & preference_id
                End If
            End If
        Else

            If DefaultValue <> newvalue Or (IsDBNull(DefaultValue) And Not (IsDBNull(newvalue) Or newvalue = "")) Then

                If gODBC <> 0 Then
                    sql = "INSERT INTO user_preferences ([user_id], [preference_id], [tg_layout])"
                    sql = sql & " VALUES ('" & operator_id & "', '" & preference_id & "', '" & SqlText(newvalue) & "');"
                Else
                    sql = "INSERT INTO user_preferences ([user], [preference], [tg_layout])"
                    sql = sql & " VALUES ('" & operator_id & "', '" & preference_id & "', '" & SqlText(newvalue) & "');"
                End If

            End If

        End If


        ExecuteSQLQueries(sql)
        i = -1

BailOut:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not cds Is Nothing Then cds = Nothing

        SaveLayoutPreference = i
        Exit Function


ErrorHandle:
        i = 0
        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function

    ''' <summary>
    ''' Writes a set of security options for one operator in a single transaction on a private
    ''' connection. For each entry it looks up the default in DefaultSecurityOptions through
    ''' getOptionValue and passes both to SaveOptionValue with the shared connection, then commits
    ''' and returns -1.
    ''' </summary>
    Public Function SaveSecurityOptions(ByVal operator_id As Integer, ByVal lSecurityOptions() As Operator_Renamed.SecurityOptionProps, ByVal DefaultSecurityOptions() As Operator_Renamed.SecurityOptionProps) As Short
        On Error GoTo ErrorHandle

        Dim myconnection As ADODB.Connection
        Dim rc As Short
        Dim i As Short
        Dim j As Short
        Dim option_id As Integer
        Dim value As Short
        Dim DefaultValue As Short
        Dim DefaultValueStr As String
        Dim retVal_rc As Short

        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveSecurityOptions", "Function Entry")
        'add line to log value of strs coming in
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveSecurityOptions", "operator_id = " & operator_id)
        myconnection = New ADODB.Connection
        myconnection.ConnectionString = gStr_connect
        myconnection.Open()
        ' The transaction starts before any per-option write, so every statement SaveOptionValue
        ' runs on myconnection belongs to it.
        myconnection.BeginTrans()

        ' The loop runs from 0 to UBound; an empty array gives UBound -1, so nothing is written
        ' and the method still commits and returns -1.
        j = UBound(lSecurityOptions)
        For i = 0 To j
            option_id = lSecurityOptions(i).option_id
            value = lSecurityOptions(i).value
            DefaultValue = getOptionValue(option_id, DefaultSecurityOptions)
            ' When getOptionValue returns 610 for an option, the loop stops and control goes to
            ' the rollback path, so options written earlier in this call are undone.
            If DefaultValue <> 610 Then
                ' SaveOptionValue logs and absorbs its own errors, so a failed write for one
                ' option does not reach this handler and the other options are still committed.
                rc = SaveOptionValue(operator_id, option_id, value, DefaultValue, myconnection)
            Else
                GoTo ErrorHandle
            End If
        Next i

        myconnection.CommitTrans()
        SaveSecurityOptions = -1
BailOut:
        If Not myconnection Is Nothing Then
            If myconnection.State = ADODB.ObjectStateEnum.adStateOpen Then myconnection.Close()
            myconnection = Nothing
        End If
        Exit Function

ErrorHandle:
        ' Rolls back everything written on this connection in this call, then raises the current
        ' error to the caller.
        myconnection.RollbackTrans()
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume BailOut
        Resume
    End Function

    ''' <summary>
    ''' Parses a serialized security-option list for a GG_User_Codes account, reduces five option
    ''' flags to one attribute constant, and stores it through SavePiranhaOptionValue inside a
    ''' transaction. It returns -1 even when the parse result is not -1, in which case nothing is
    ''' written and no commit is made.
    ''' </summary>
    Public Function SavePiranhaOptions_import(ByVal OperatorName As String, ByRef str_SecurityOptions As String) As Short

        On Error GoTo ErrorHandle

        Dim myconnection As ADODB.Connection

        Dim Properties() As Operator_Renamed.SecurityOptionProps
        Dim rc As Short
        Dim k As Short
        Dim l As Integer
        Dim value As Short
        Dim retVal_rc As Short
        Dim i As Short
        Dim sResult As Short
        Dim F9 As Short
        Dim ZoneEnabled As Short
        Dim CommEnabled As Short
        Dim AddUserEnabled As Short
        Dim ModifyUserEnabled As Short
        Dim Attributes As String

        retVal_rc = 0
        ' The trace entries in this method use the SaveSecurityOptions label, so its log lines
        ' appear under that name.
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveSecurityOptions", "Function Entry")
        'add line to log value of strs coming in
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveSecurityOptions", "User_Name = " & OperatorName)
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveSecurityOptions", "str_SecurityOptions = " & str_SecurityOptions)
        myconnection = New ADODB.Connection
        myconnection.ConnectionString = gStr_connect
        myconnection.Open()
        myconnection.BeginTrans()

        ' Map_Str_to_SecurityOptions fills Properties; the loop below runs only when it returns
        ' -1.
        rc = Map_Str_to_SecurityOptions(str_SecurityOptions, Properties)
        If rc = -1 Then

            k = UBound(Properties)
            ' Iteration starts at index 1, so any element at index 0 is not examined.
            For i = 1 To k
                l = Properties(i).option_id
                value = Properties(i).Value
                ' Option ids 2, 23, 5, 6 and 13 feed the zone, comm, add-user, modify-user and F9
                ' flags; an id that does not appear leaves its flag at 0.
                If l = 2 Then

                    ZoneEnabled = value
                End If

                If l = 23 Then
                    CommEnabled = value
                End If


                If l = 5 Then
                    AddUserEnabled = value
                End If
                If l = 6 Then
                    ModifyUserEnabled = value
                End If
                If l = 13 Then
                    F9 = value
                End If
                ' Option 29 set to -1 enables both add-user and modify-user together; other values
                ' of option 29 change neither flag.
                If l = 29 And value = -1 Then
                    AddUserEnabled = value
                    ModifyUserEnabled = value
                End If

            Next i
            ' The branches cover each zero/nonzero combination of zone and comm, split by whether
            ' add-user, modify-user and F9 are all nonzero. Example: zone -1, comm 0, add, modify
            ' and F9 all -1 gives -63489; zone 0, comm -1 with F9 0 gives -524296.
            If ZoneEnabled <> 0 And CommEnabled = 0 And AddUserEnabled <> 0 And ModifyUserEnabled <> 0 And F9 <> 0 Then
                Attributes = -63489
            ElseIf ZoneEnabled = 0 And CommEnabled <> 0 And AddUserEnabled <> 0 And ModifyUserEnabled <> 0 And F9 <> 0 Then
                Attributes = -7
            ElseIf ZoneEnabled <> 0 And CommEnabled <> 0 And (AddUserEnabled = 0 Or ModifyUserEnabled = 0 Or F9 = 0) Then
                Attributes = -524290
            ElseIf ZoneEnabled = 0 And CommEnabled = 0 And AddUserEnabled <> 0 And ModifyUserEnabled <> 0 And F9 <> 0 Then
                Attributes = -63495
            ElseIf ZoneEnabled = 0 And CommEnabled <> 0 And (AddUserEnabled = 0 Or ModifyUserEnabled = 0 Or F9 = 0) Then
                Attributes = -524296
            ElseIf ZoneEnabled <> 0 And CommEnabled = 0 And (AddUserEnabled = 0 Or ModifyUserEnabled = 0 Or F9 = 0) Then
                Attributes = -587778
            ElseIf ZoneEnabled = 0 And CommEnabled = 0 And (AddUserEnabled = 0 Or ModifyUserEnabled = 0 Or F9 = 0) Then
                Attributes = -587784
            ElseIf ZoneEnabled <> 0 And CommEnabled <> 0 And AddUserEnabled <> 0 And ModifyUserEnabled <> 0 And F9 <> 0 Then
                Attributes = -1
            Else
                Attributes = -1
            End If
            ' l holds the option id of the last element visited; SavePiranhaOptionValue only
            ' writes it to the trace. The attribute number is passed as a string.
            rc = SavePiranhaOptionValue(OperatorName, l, (Attributes), myconnection)
            myconnection.CommitTrans()

        End If
        SavePiranhaOptions_import = -1
BailOut:
        If Not myconnection Is Nothing Then
            If myconnection.State = ADODB.ObjectStateEnum.adStateOpen Then myconnection.Close()
            myconnection = Nothing
        End If
        Exit Function

ErrorHandle:
        myconnection.RollbackTrans()
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume BailOut
        Resume
    End Function
    ''' <summary>
    ''' Updates Piranha_Programming_Attributes1 for an existing GG_User_Codes row from five flags,
    ''' with AccessUserEnabled in F9's place; each combination yields the same constant as in
    ''' SavePiranhaOptions_import. No row is inserted, so an unknown UserName updates nothing and
    ''' still returns -1.
    ''' </summary>
    Public Function SavePiranhaSecurityOptions(ByVal UserName As String, ByVal ZoneEnabled As Short, ByVal CommEnabled As Short, ByVal AddUserEnabled As Short, ByVal ModifyUserEnabled As Short, ByRef AccessUserEnabled As Short) As Short
        On Error GoTo ErrorHandle

        Dim myconnection As ADODB.Connection
        Dim rc As Short
        Dim sql As String

        Dim retVal_rc As Short

        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaSecurityOptions", "Function Entry")
        'add line to log value of strs coming in
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaSecurityOptions", "UserName = " & UserName)
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaSecurityOptions", "ZoneEnabled = " & ZoneEnabled)
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaSecurityOptions", "CommEnabled = " & CommEnabled)
        myconnection = New ADODB.Connection
        myconnection.ConnectionString = gStr_connect
        myconnection.Open()
        myconnection.BeginTrans()

        sql = "UPDATE GG_User_Codes SET [Piranha_Programming_Attributes1] = "

        ' The conditions are mutually exclusive, so branch order does not change the result.
        ' Example: every flag nonzero gives -1; zone and comm nonzero with AccessUserEnabled 0
        ' gives -524290.
        If ZoneEnabled <> 0 And CommEnabled = 0 And AddUserEnabled <> 0 And ModifyUserEnabled <> 0 And AccessUserEnabled <> 0 Then
            sql = sql & -63489
        ElseIf ZoneEnabled = 0 And CommEnabled <> 0 And AddUserEnabled <> 0 And ModifyUserEnabled <> 0 And AccessUserEnabled <> 0 Then
            sql = sql & -7
        ElseIf ZoneEnabled <> 0 And CommEnabled <> 0 And AddUserEnabled <> 0 And ModifyUserEnabled <> 0 And AccessUserEnabled <> 0 Then
            sql = sql & -1
        ElseIf ZoneEnabled = 0 And CommEnabled = 0 And AddUserEnabled <> 0 And ModifyUserEnabled <> 0 And AccessUserEnabled <> 0 Then
            sql = sql & -63495
        ElseIf ZoneEnabled <> 0 And CommEnabled <> 0 And (AddUserEnabled = 0 Or ModifyUserEnabled = 0 Or AccessUserEnabled = 0) Then
            sql = sql & -524290
        ElseIf ZoneEnabled = 0 And CommEnabled <> 0 And (AddUserEnabled = 0 Or ModifyUserEnabled = 0 Or AccessUserEnabled = 0) Then
            sql = sql & -524296
        ElseIf ZoneEnabled <> 0 And CommEnabled = 0 And (AddUserEnabled = 0 Or ModifyUserEnabled = 0 Or AccessUserEnabled = 0) Then
            sql = sql & -587778
        ElseIf ZoneEnabled = 0 And CommEnabled = 0 And (AddUserEnabled = 0 Or ModifyUserEnabled = 0 Or AccessUserEnabled = 0) Then
            sql = sql & -587784
        Else
            sql = sql & -1
        End If
        sql = sql & " WHERE User_Name = '" & SqlText(UserName) & "'"

        ' The single UPDATE runs inside the transaction begun above and is committed just after
        ' the result is set.
        myconnection.Execute(sql, , ADODB.CommandTypeEnum.adCmdText)
        SavePiranhaSecurityOptions = -1
        myconnection.CommitTrans()

BailOut:
        If Not myconnection Is Nothing Then
            If myconnection.State = ADODB.ObjectStateEnum.adStateOpen Then myconnection.Close()
            myconnection = Nothing
        End If
        Exit Function

ErrorHandle:
        myconnection.RollbackTrans()

        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume BailOut
        Resume
    End Function

    ''' <summary>
    ''' Writes the name, password and user type of one operator as three separate updates without a
    ''' transaction; each helper returns -1 or raises, so the result is -1 when all three complete.
    ''' </summary>
    Public Function SaveProperties_New(ByVal operator_id As Short, ByVal OperatorName As String, ByVal OperatorPassword As String, ByVal OperatorUser_type_id As String) As Short
        On Error GoTo ErrorHandle
        Dim rc As Short


        ' operator_id arrives as a Short and widens to Integer for the helpers.
        rc = SaveName(operator_id, OperatorName)
        rc = SavePassword(operator_id, OperatorPassword)
        rc = SaveUser_Type(operator_id, OperatorUser_type_id)

BailOut:
        SaveProperties_New = rc
        Exit Function
ErrorHandle:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume BailOut
        Resume
    End Function

    ''' <summary>
    ''' Parses a serialized operator and updates its name and password by operator_id. A mapper
    ''' result of 0 returns 0 without writing anything; otherwise it returns SavePassword's -1.
    ''' </summary>
    Public Function SaveProperties(ByRef str_OperatorProperties As String) As Short
        On Error GoTo ErrorHandle
        Dim rc As Short
        Dim Properties As OperatorProps


        rc = Map_str_to_OperatorProperties(str_OperatorProperties, Properties)
        If rc = 0 Then GoTo BailOut
        rc = SaveName(Properties.operator_id, Properties.Name)
        rc = SavePassword(Properties.operator_id, Properties.password)
BailOut:
        SaveProperties = rc
        Exit Function
ErrorHandle:
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume BailOut
        Resume
    End Function

    ''' <summary>
    ''' Replaces the encoded password of a GG_User_Codes row, encoding it the same way as
    ''' AddPiranhaUser. The WHERE clause uses UserName untrimmed, while the encoding uses the
    ''' trimmed name.
    ''' </summary>
    Public Function SavePasswordPiranha(ByVal UserName As String, ByVal password As String) As Short

        On Error GoTo ErrorHandle

        Dim rc As Short
        Dim sql As String
        Dim Cyptedpass As String
        Dim Cyptedpass1 As String

        ' The encoder receives the trimmed name and password, and its last character is dropped
        ' before storage.
        Cyptedpass1 = EncodePass(Trim(UserName), Trim(password))
        Cyptedpass = Mid(Cyptedpass1, 1, Len(Cyptedpass1) - 1)

        sql = "UPDATE GG_User_Codes SET [Password] = '" & SqlText(Cyptedpass) & "'"
        sql = sql & " WHERE User_Name = '" & SqlText(UserName) & "'"
        ExecuteSQLQueries(sql)
        rc = -1
BailOut:
        SavePasswordPiranha = rc
        Exit Function
ErrorHandle:

        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function


    ''' <summary>
    ''' Writes the password to users exactly as given, with only quote escaping and no encoding;
    ''' returns -1 once the update runs, even if no row has that id.
    ''' </summary>
    Public Function SavePassword(ByVal operator_id As Integer, ByVal password As String) As Short
        On Error GoTo ErrorHandle

        Dim rc As Short
        Dim sql As String


        sql = "UPDATE users SET [password] = '" & SqlText(password) & "'"
        sql = sql & " WHERE user_id = " & operator_id

        ExecuteSQLQueries(sql)
        rc = -1
BailOut:
        SavePassword = rc
        Exit Function
ErrorHandle:

        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function

    ''' <summary>
    ''' Stores user_Type in User_type_id as a quoted text value for the given id and returns -1
    ''' after the update.
    ''' </summary>
    Public Function SaveUser_Type(ByVal operator_id As Integer, ByVal user_Type As String) As Short
        On Error GoTo ErrorHandle

        Dim rc As Short
        Dim sql As String


        sql = "UPDATE users SET [User_type_id] = '" & SqlText(user_Type) & "'"
        sql = sql & " WHERE user_id = " & operator_id

        ExecuteSQLQueries(sql)
        rc = -1
BailOut:
        SaveUser_Type = rc
        Exit Function
ErrorHandle:

        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume

    End Function

    ''' <summary>
    ''' Renames the users row with this id and returns -1 after the update; the name is stored
    ''' untrimmed.
    ''' </summary>
    Public Function SaveName(ByVal operator_id As Integer, ByVal Name As String) As Short
        On Error GoTo ErrorHandle

        Dim rc As Short
        Dim sql As String


        sql = "UPDATE users SET  name = '" & SqlText(Name) & "'"
        sql = sql & " WHERE user_id = " & operator_id
        ExecuteSQLQueries(sql)
        rc = -1
BailOut:
        SaveName = rc
        Exit Function
ErrorHandle:
        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume
    End Function

    ''' <summary>
    ''' Renames a GG_User_Codes account by matching the old User_Name and writing the new one;
    ''' returns -1 after the update, whether or not a row matched.
    ''' </summary>
    Public Function SaveNamePiranha(ByVal SavedName As String, ByVal Name As String) As Short


        On Error GoTo ErrorHandle

        Dim rc As Short
        Dim sql As String


        sql = "UPDATE GG_User_Codes SET  User_Name = '" & SqlText(Name) & "'"
        sql = sql & " WHERE User_Name = '" & SqlText(SavedName) & "'"
        ExecuteSQLQueries(sql)
        rc = -1
BailOut:
        SaveNamePiranha = rc
        Exit Function
ErrorHandle:
        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume


    End Function
    ''' <summary>
    ''' Reconciles one account's Piranha_Programming_Attributes1 on the caller's open connection, so
    ''' it runs inside the caller's transaction. An existing row is updated when the stored text
    ''' differs, and a missing row is inserted with an empty password. Errors are traced and
    ''' absorbed, and the Short result is never assigned.
    ''' </summary>
    Private Function SavePiranhaOptionValue(ByVal OperatorName As String, ByVal option_id As Integer, ByVal Value As String, ByRef myconnection As ADODB.Connection) As Short

        On Error GoTo ErrorHandle

        Dim rc As Short
        Dim sql As String
        Dim str_value As String
        Dim input_value As String
        Dim rs As ADODB.Recordset
        Dim retVal_rc As Short
        Dim Attributes As Short

        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaOptionValue", "Function Entry")
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaOptionValue", "operator_name = " & OperatorName)
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaOptionValue", "option_id = " & option_id)
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaOptionValue", "Value = " & Value)

        sql = "SELECT Piranha_Programming_Attributes1 FROM GG_User_Codes"
        sql = sql & " WHERE User_Name = '" & SqlText(OperatorName) & "'"
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaOptionValue", "sql = " & sql)
        rs = New ADODB.Recordset
        ' Forward-only, read-only cursor on the shared connection: one pass to read a single
        ' field, then the recordset is closed before the write.
        rs.Open(sql, myconnection, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)


        If Not rs.EOF Then
            ' The stored value is converted to a string for a text comparison with Value.
            input_value = rs.Fields(0).Value
            rc = -1
        End If

        rs.Close()
        rs = Nothing

        sql = ""
        If rc <> 0 Then
            ' Compared as strings: stored -63489 reads as "-63489", which equals a Value of
            ' "-63489", so no statement is built.
            If Value <> input_value Then
                'update GG_User_Codes

                sql = "UPDATE GG_User_Codes"

                ' gODBC nonzero writes the bare column name, zero the bracketed one; the value is
                ' written as a quoted literal in both cases.
                If gODBC <> 0 Then
                    sql = sql & " SET Piranha_Programming_Attributes1 = '" & SqlText(Value) & "'"
                Else
                    sql = sql & " SET [Piranha_Programming_Attributes1] = '" & SqlText(Value) & "'"
                End If

                sql = sql & " WHERE User_Name = '" & SqlText(OperatorName) & "'"
                sql = sql & ";"
            End If
        Else
            'insert into GG_User_Codes
            Attributes = 429
            ' Insert path for a missing account, using the fixed Attributes value set just above.
            sql = "INSERT INTO GG_User_Codes "

            If gODBC <> 0 Then
                sql = sql & " (User_Name, Password, Attributes, Piranha_Programming_Attributes1, Piranha_Programming_Attributes2)"
            Else
                sql = sql & " ([User_Name], [Password], [Attributes], [Piranha_Programming_Attributes1], [Piranha_Programming_Attributes2] )"
            End If

            sql = sql & " VALUES ("
            sql = sql & "'" & SqlText(OperatorName) & "', "
            ' The new account gets an empty password literal; only SavePasswordPiranha or
            ' AddPiranhaUser set an encoded one.
            sql = sql & "'', "
            sql = sql & "'" & Attributes & "', "
            sql = sql & "'" & SqlText(Value) & "', "
            sql = sql & "1"
            sql = sql & ");"
        End If
        ' An empty sql means the stored value already matches, so no statement runs.
        If sql <> "" Then
            retVal_rc = 0
            LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaOptionValue", "sql = " & sql)
            myconnection.Execute(sql, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)
        End If
BailOut:

        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaOptionValue", "Function Exit")
        Exit Function
' Every error is written as an info trace and control resumes at BailOut, so the caller's
' transaction continues and commits.
ErrorHandle:
        Select Case Err.Number

            Case Else
                retVal_rc = 0
                LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SavePiranhaOptionValue", Err.Description)

                Resume BailOut
        End Select

    End Function
    ''' <summary>
    ''' Decides, for one user and option, whether to insert, update, delete or leave
    ''' user_security_options unchanged, running at most one statement on the caller's connection
    ''' and transaction. Option iUserType is skipped before any query. Value and DefaultValue arrive
    ''' as strings converted from Short, e.g. "-1" or "0". Errors are traced and absorbed.
    ''' </summary>
    Private Function SaveOptionValue(ByVal operator_id As Integer, ByVal option_id As Integer, ByVal Value As String, ByRef DefaultValue As String, ByRef myconnection As ADODB.Connection) As Short

        On Error GoTo ErrorHandle

        Dim rc As Short
        Dim sql As String
        Dim str_value As String
        Dim input_value As String
        Dim rs As ADODB.Recordset
        Dim retVal_rc As Short

        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveOptionValue", "Function Entry")
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveOptionValue", "operator_id = " & operator_id)
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveOptionValue", "option_id = " & option_id)
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveOptionValue", "DefaultValue = " & DefaultValue)
        'find out what to do: insert / update 

        If iUserType = option_id Then GoTo BailOut

        ' Reads the current value for this user and option to choose between the update/delete and
        ' insert branches.
        sql = "SELECT value FROM user_security_options"
        sql = sql & " WHERE user_id = " & operator_id & " and global_option_id = " & option_id

        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveOptionValue", "sql = " & sql)
        rs = New ADODB.Recordset
        rs.Open(sql, myconnection, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly, ADODB.CommandTypeEnum.adCmdText)

        ' rc -1 marks an existing row, and input_value holds its text for comparison.
        If Not rs.EOF Then
            input_value = rs.Fields(0).Value
            rc = -1
        End If

        rs.Close()
        rs = Nothing

        sql = ""
        If rc <> 0 Then

            ' Only option iUserAddModify returns to the default by deleting its row. Example:
            ' default "0", stored "-1", new "0" deletes the row; the same values for any other
            ' option update it to '0'.
            If iUserAddModify = option_id Then
                'special check if the Add/Modify User is disabled there should be no entry for 
                If Value = DefaultValue Then
                    sql = "Delete from user_security_options"
                    sql = sql & " WHERE user_id = " & operator_id
                    sql = sql & " AND global_option_id = " & option_id
                    sql = sql & ";"
                Else

                    If Value <> input_value Then
                        'update user_security_options

                        sql = "UPDATE user_security_options"

                        If gODBC <> 0 Then
                            sql = sql & " SET value = '" & SqlText(Value) & "'"
                        Else
                            sql = sql & " SET [value] = '" & SqlText(Value) & "'"
                        End If

                        sql = sql & " WHERE user_id = " & operator_id
                        sql = sql & " AND global_option_id = " & option_id
                        sql = sql & ";"

                    End If
                End If
            Else
                If Value <> input_value Then
                    'update user_security_options

                    sql = "UPDATE user_security_options"

                    If gODBC <> 0 Then
                        sql = sql & " SET value = '" & SqlText(Value) & "'"
                    Else
                        sql = sql & " SET [value] = '" & SqlText(Value) & "'"
                    End If

                    sql = sql & " WHERE user_id = " & operator_id
                    sql = sql & " AND global_option_id = " & option_id
                    sql = sql & ";"

                End If
            End If

        Else

            ' Without an existing row, a row is inserted only when the value differs from the
            ' default, e.g. default "0" and new "-1" insert '-1'; a value equal to the default
            ' writes nothing.
            If Value <> DefaultValue Then
                'insert into user_security_options

                sql = "INSERT INTO user_security_options "

                If gODBC <> 0 Then
                    sql = sql & " (user_id, global_option_id, value)"
                Else
                    sql = sql & " (user_id, global_option_id, [value])"
                End If

                sql = sql & " VALUES ("
                sql = sql & operator_id & ", "
                sql = sql & option_id & ", "
                sql = sql & "'" & SqlText(Value) & "'"
                sql = sql & ");"

            End If


        End If
        If sql <> "" Then
            retVal_rc = 0
            LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveOptionValue", "sql = " & sql)
            ' Runs with adExecuteNoRecords on the caller's connection, so the write belongs to the
            ' caller's transaction.
            myconnection.Execute(sql, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)
        End If

BailOut:

        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveOptionValue", "FunctionExit")
        Exit Function

' Every error is traced as info and control resumes at BailOut; the caller sees no exception.
ErrorHandle:
        Select Case Err.Number

            Case Else
                retVal_rc = 0
                LogTraceInfo(retVal_rc, "DBPanelServer->DBOperator.cls->SaveOptionValue", Err.Description)
                Resume BailOut
        End Select
    End Function

    ''' <summary>
    ''' Runs the given SQL text as is through clsDBProduct and returns its recordset; errors are
    ''' raised again to the caller.
    ''' </summary>
    Public Function GenQryExecute(ByVal sql As String) As ADODB.Recordset
        On Error GoTo ErrorHandle
        Dim cds As PTDBServerDNET.clsDBProduct
        cds = New PTDBServerDNET.clsDBProduct
        GenQryExecute = cds.Execute(sql)
BailOut:
        If Not cds Is Nothing Then cds = Nothing
        Exit Function
ErrorHandle:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume
    End Function

    ''' <summary>
    ''' Records a login (LogStatus 1) as a new User_Login_Info row, or any other status as a logout
    ''' stamped on the row matching User_ID and the login time. The function has no declared type
    ''' and is never assigned, so it returns Nothing. Errors are traced and absorbed: one naming
    ''' user_login_info resumes at the next statement, and others resume at BailOut.
    ''' </summary>
    Public Function LogOperatorHistory(ByVal LogStatus As Short, ByVal User_ID As Integer, ByVal LogDate As Object, Optional ByVal SystemName As String = "", Optional ByVal User_Login_DateTime As Object = Nothing)
        On Error GoTo ErrorHandle
        Dim Sql As String
        Dim retVal_rc As Short

        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBpanelServer->DBOperator->LogOperatorHistory", "Function entry : -LogStatus =  " & LogStatus & " User_ID = " & User_ID & "  LogDate = " & LogDate & "SystemName = " & SystemName & " User_Login_DateTime = " & User_Login_DateTime)

        ' LogDate is replaced by its text in "m/D/yyyy h:n:s AM/PM" form; that string is what goes
        ' into the login or logout literal.
        LogDate = VB6.Format(LogDate, "m/D/yyyy h:n:s AM/PM")

        If LogStatus = 1 Then
            Sql = "INSERT INTO User_Login_Info([User_ID], [Login_DateTime], [SystemName])"
            Sql = Sql & " VALUES(" & User_ID & ", '"
            Sql = Sql & LogDate & "', '"
            Sql = Sql & SqlText(Trim(SystemName)) & "')"
        Else
            Sql = "UPDATE User_Login_Info SET  Logout_DateTime = '" & LogDate & "'"
            Sql = Sql & " WHERE User_ID = " & User_ID & " AND Login_DateTime = "
            ' The login time must match the stored value to find the row: with gODBC nonzero it is
            ' formatted as 'yyyy-mm-dd hh:nn:ss', otherwise it is wrapped in # signs using its
            ' default string conversion.
            If gODBC <> 0 Then
                Sql = Sql & "'" & VB6.Format(User_Login_DateTime, "yyyy-mm-dd hh:nn:ss") & "'"
            Else
                Sql = Sql & "#" & User_Login_DateTime & "#"
            End If
        End If
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBpanelServer->DBOperator->LogOperatorHistory", "sql = " & Sql)


        ' ExecuteSQLQueries runs the statement; an update that matches no row simply changes
        ' nothing.
        ExecuteSQLQueries(Sql)
BailOut:
        retVal_rc = 0
        LogTraceInfo(retVal_rc, "DBpanelServer->DBOperator->LogOperatorHistory", "Function Exit")
        Exit Function
ErrorHandle:
        retVal_rc = 0
        LogTraceError(retVal_rc, "DBPanelServer->DBOperator->LogOperatorHistory", Err.Description, Err.Number)

        Select Case Err.Number
            Case -2147217865
                If InStr(1, Err.Description, "user_login_info") > 0 Then

                    Resume Next
                End If
            Case Else

        End Select
        ' Other errors, including Case Else, end at BailOut with only the trace entry, so callers
        ' never receive an exception from this method.
        Resume BailOut
        Resume

    End Function

    ''' <summary>
    ''' Creates an operator with explicit name, password, group and user type, then returns the id
    ''' found by matching name and password, or 0. group_id -1 becomes Null, and user_type_id is
    ''' written as a quoted value although it is passed as an Integer.
    ''' </summary>
    Public Function Add_Import_New(ByRef OperatorName As String, ByRef password As String, ByRef group_id As Integer, ByRef user_type_id As Integer) As Integer
        On Error GoTo ErrorHandle
        Dim sql As String
        Dim i As Integer
        Dim cds As clsDisconnectedRecordset
        Dim str_group_id As String
        Dim rs As ADODB.Recordset

        If group_id = -1 Then
            str_group_id = "Null"
        Else
            str_group_id = group_id
        End If


        sql = "INSERT INTO users ([name], [password], [group_id], [User_type_id])"
        sql = sql & " VALUES ('" & SqlText(OperatorName) & "', '" & SqlText(password) & "', " & str_group_id & ",'" & user_type_id & "');"
        ExecuteSQLQueries(sql)

        ' Unlike the three-argument Add, this reselect does not filter on User_type_id.
        sql = "SELECT user_id FROM users WHERE users.name = '" & SqlText(OperatorName) & "' AND users.password = '" & SqlText(password) & "'"
        rs = New ADODB.Recordset
        cds = New clsDisconnectedRecordset
        rs = cds.Execute(sql)
        If rs.RecordCount > 0 Then
            i = CType(rs.Fields(0).Value, Integer)
        End If
        Add_Import_New = i

BailOut:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not cds Is Nothing Then cds = Nothing

        Exit Function
ErrorHandle:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
        End Select
        Resume BailOut
        Resume
    End Function


    ''' <summary>
    ''' Detects the User_type_Id column by reading every Users row and scanning the recordset's
    ''' field names, case-insensitively. Returns False when the column is absent or the recordset is
    ''' Nothing; there is no error handler.
    ''' </summary>
    Public Function IsUserTypeFieldPresent() As Boolean
        Dim cds As clsDisconnectedRecordset
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim value As Object
        Dim i As Integer
        cds = New clsDisconnectedRecordset
        sql = "Select * from Users"
        rs = New ADODB.Recordset
        rs = cds.Execute(sql)

        If Not rs Is Nothing Then
            ' The scan continues after a match; a later field cannot reset the result, because
            ' only True is ever assigned here.
            For Each value In rs.Fields

                If UCase(value.Name) = UCase("User_type_Id") Then
                    IsUserTypeFieldPresent = True
                End If
            Next value

        End If
        rs = Nothing
        cds = Nothing

    End Function

    ''' <summary>
    ''' Returns one stored security-option value for a user, converted to Short (stored '-1' gives
    ''' -1). With no row, reading Fields(0) at EOF raises, and the handler returns 0, so a missing
    ''' option and any other error both give 0.
    ''' </summary>
    Public Function getSecurityOptionValue(ByRef operator_id As Integer, ByRef option_id As Short) As Short

        On Error GoTo ErrorHandle
        Dim rc As Short
        Dim sql As String
        Dim cds As clsDisconnectedRecordset
        Dim rs As ADODB.Recordset


        sql = "SELECT user_security_options.Value"
        sql = sql & " FROM user_security_options"
        sql = sql & " WHERE user_id=" & operator_id & " and Global_Option_Id =" & CStr(option_id) & ";"
        rs = New ADODB.Recordset
        cds = New clsDisconnectedRecordset
        rs = cds.Execute(sql)
        If Not rs Is Nothing Then
            getSecurityOptionValue = rs.Fields(0).Value
        End If


BailOut:
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                rs.Close()
            End If
            rs = Nothing
        End If
        If Not cds Is Nothing Then cds = Nothing
        Exit Function
ErrorHandle:
        getSecurityOptionValue = 0
        GoTo BailOut
    End Function

    ''' <summary>
    ''' Reads one preference value, returning "" when there is no row, the value is Null or the
    ''' recordset is Nothing. Column names follow the same gODBC choice as SavePreference.
    ''' </summary>
    Public ReadOnly Property Preference(ByVal preference_id As Integer, ByVal operator_id As Integer) As String
        Get
            On Error GoTo ErrorHandle
            Dim cds As clsDisconnectedRecordset
            Dim myDBoperator_preference As String
            Dim rs As ADODB.Recordset
            Dim sql As String

            If gODBC <> 0 Then
                sql = "SELECT value FROM user_preferences"

                sql = sql & " WHERE user_id = " & operator_id
                sql = sql & " AND preference_id = " & preference_id
            Else
                sql = "SELECT [value] FROM user_preferences"

                sql = sql & " WHERE user = " & operator_id
                sql = sql & " AND preference = " & preference_id
            End If

            cds = New clsDisconnectedRecordset
            rs = New ADODB.Recordset
            rs = cds.Execute(sql)

            If Not rs Is Nothing Then
                If rs.EOF Then
                    myDBoperator_preference = ""
                Else
                    If Not IsDBNull(rs.Fields(0).Value) Then
                        myDBoperator_preference = rs.Fields(0).Value
                    Else
                        myDBoperator_preference = ""
                    End If

                End If

            Else
                myDBoperator_preference = ""
            End If


BailOut:
            If Not rs Is Nothing Then
                rs = Nothing
            End If
            If Not cds Is Nothing Then cds = Nothing

            Preference = myDBoperator_preference
            Exit Property

ErrorHandle:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume BailOut
            Resume
        End Get
    End Property


    ''' <summary>
    ''' Reads the tg_layout column that SaveLayoutPreference writes and decodes it from bytes as
    ''' UTF-8; "" for no row, Null or a Nothing recordset. A value that is not a byte array fails in
    ''' GetString, and that error is raised again to the caller.
    ''' </summary>
    Public ReadOnly Property LayoutPreference(ByVal preference_id As Integer, ByVal operator_id As Integer) As String
        Get
            On Error GoTo ErrorHandle
            Dim cds As clsDisconnectedRecordset
            Dim myDBoperator_preference As String
            Dim rs As ADODB.Recordset
            Dim sql As String

            If gODBC <> 0 Then
                sql = "SELECT tg_layout FROM user_preferences"

                sql = sql & " WHERE user_id = " & operator_id
                sql = sql & " AND preference_id = " & preference_id
            Else
                sql = "SELECT tg_layout FROM user_preferences"

                sql = sql & " WHERE user = " & operator_id
                sql = sql & " AND preference = " & preference_id
            End If

            cds = New clsDisconnectedRecordset
            rs = New ADODB.Recordset
            rs = cds.Execute(sql)

            If Not rs Is Nothing Then
                If rs.EOF Then
                    myDBoperator_preference = ""
                Else
                    If Not IsDBNull(rs.Fields(0).Value) Then
                        myDBoperator_preference = System.Text.Encoding.UTF8.GetString(rs.Fields(0).Value)

                    Else
                        myDBoperator_preference = ""
                    End If

                End If

            Else
                myDBoperator_preference = ""
            End If


BailOut:
            If Not rs Is Nothing Then
                rs = Nothing
            End If
            If Not cds Is Nothing Then cds = Nothing

            LayoutPreference = myDBoperator_preference
            Exit Property

ErrorHandle:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume BailOut
            Resume
        End Get
    End Property

    ''' <summary>
    ''' Converts the uinfo column of the first secattrib row to Boolean: 0 gives False, any other
    ''' number True, and an empty table leaves the default False. There is no error handler.
    ''' </summary>
    Public ReadOnly Property ispasswordEncrypted() As Boolean

        Get
            Dim sql As String
            Dim myCDS As clsDisconnectedRecordset
            Dim rs As ADODB.Recordset
            ispasswordEncrypted = False

            sql = "SELECT uinfo FROM secattrib"
            rs = New ADODB.Recordset
            myCDS = New clsDisconnectedRecordset
            rs = myCDS.Execute(sql)
            If Not rs Is Nothing Then
                If Not rs.EOF Then
                    ispasswordEncrypted = rs.Fields("uinfo").Value
                End If
                If Not rs Is Nothing Then
                    rs = Nothing
                End If
            End If

        End Get

    End Property
    ''' <summary>
    ''' Default property, so instance(operator_id) returns the operator's name; "" when no Users row
    ''' has that id.
    ''' </summary>
    Default Public ReadOnly Property Name(ByVal operator_id As Integer) As String
        Get
            Dim Sql As String
            Dim NameofOperator As String
            Dim rs As New ADODB.Recordset
            Dim cds As clsDisconnectedRecordset

            NameofOperator = ""
            Sql = "SELECT name FROM users WHERE user_id = " & operator_id
            cds = New clsDisconnectedRecordset
            rs = cds.Execute(Sql)

            If Not rs Is Nothing Then
                If Not rs.EOF Then
                    NameofOperator = rs.Fields("Name").Value
                End If
                If Not rs Is Nothing Then
                    rs = Nothing
                End If
            End If

            Name = NameofOperator

        End Get
    End Property


    ''' <summary>
    ''' Returns the stored users.password for the trimmed name, taken from the first matching row;
    ''' "" when no row matches or the column is Null. Errors are raised again to the caller.
    ''' </summary>
    Public ReadOnly Property password(ByVal OperatorName As String) As String

        Get
            Dim Sql As String
            Dim Passwordofoperator As String
            Dim rs As ADODB.Recordset
            Dim cds As clsDisconnectedRecordset

            Passwordofoperator = ""
            On Error GoTo ErrorHandle

            Sql = "SELECT password, user_id FROM users WHERE name = '" & SqlText(Trim(OperatorName)) & "'"
            rs = New ADODB.Recordset
            cds = New clsDisconnectedRecordset
            rs = cds.Execute(Sql)

            If Not rs.EOF Then

                If Not (IsDBNull(rs.Fields("password").Value) Or IsNothing(rs.Fields("password").Value)) Then
                    Passwordofoperator = rs.Fields("password").Value
                End If

            End If

BailOut:
            If Not rs Is Nothing Then
                If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                    rs.Close()
                End If
                rs = Nothing
            End If
            If Not cds Is Nothing Then
                cds = Nothing
            End If

            password = Passwordofoperator

            Exit Property
ErrorHandle:
            Select Case Err.Number
                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
            End Select
            Resume BailOut
            Resume


        End Get

    End Property

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' literal: "it's" becomes
    ''' "it''s". Only string values pass through it; numeric ids are concatenated directly.
    ''' </summary>
    Private Function SqlText(ByVal text As String) As String
        SqlText = Replace(text, "'", "''")
    End Function
End Class
