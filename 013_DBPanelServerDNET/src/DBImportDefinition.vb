' Stores and maintains import source definitions: one row per source in import_sources, plus an
' ordered list of its fields in import_sources_fields. Reads go through
' clsDisconnectedRecordset.Execute. Writes either open their own ADODB connection from the global
' connection strings or pass SQL to ExecuteSQLQueries. The global gODBC flag chooses how new
' sources are inserted and whether identity insert is switched on around field inserts. AddNew and
' UpdateDefinitionName check that the description is unique before writing. AllFields returns the
' field_id/field_length shape that UpdateFields reads back in. Most methods re-raise errors, but
' Delete and Update report them through ValidationError and a numeric return code.
Imports System.Runtime.InteropServices
Imports ADODB
Imports CompassDNET
Imports CompassUtil
Imports DBUtil
Imports TraceStatusDNET

''' <summary>
''' The ProgId attribute gives the class a COM programmatic identifier, so COM clients can create it
''' by that string.
''' </summary>
<ProgId("DBImportDefinition_NET.DBImportDefinition")> _
Public Class DBImportDefinition

    ''' <summary>
    ''' Delete raises this with code 912, and Update with 911, 913 or 914, always with an empty
    ''' message; the same code is also returned, so callers can either listen or check the result.
    ''' </summary>
    Public Event ValidationError(ByRef ErrorCode As Short, ByRef msg As String)


    '-----------------------------------------------------
    'UPDATE IMPORT SOURCE NAME
    '-----------------------------------------------------
    Public Function UpdateDefinitionName(ByVal import_source_id As Integer, ByVal newName As String) As Integer
        ' Renames a source only when no other row already has that description. It returns 0 when
        ' the name is taken and -1 when ExecuteSQLQueries gave zero or more; otherwise it returns
        ' that call's negative result. Example: renaming id 5 to "Bank" while id 7 is already
        ' "Bank" returns 0 and writes nothing.
        On Error GoTo PROC_ERR

        Dim Exists = False
        Dim strsql As String
        ' Doubling single quotes keeps a name such as O'Neil inside the SQL literal. The id
        ' exclusion on the next line lets a source be saved under its own current name without
        ' counting as a clash.
        strsql = "SELECT * FROM import_sources WHERE description = '" & Replace(newName, "'", "''") & "'"
        strsql = strsql & " AND import_source_id <> " & CStr(import_source_id)
        Dim recExists As Recordset
        recExists = New ADODB.Recordset
        Dim clsRecordset As clsDisconnectedRecordset
        clsRecordset = New clsDisconnectedRecordset
        recExists = clsRecordset.Execute(strsql)
        ' Any row returned means another source already uses the name.
        If Not recExists.EOF Then
            Exists = True
        End If

        Dim lResult As Integer
        lResult = 0
        If Not Exists Then
            strsql = "UPDATE import_sources SET description = '" & Replace(newName, "'", "''") & "'"
            strsql = strsql & " WHERE import_source_id = " & CStr(import_source_id)
            lResult = ExecuteSQLQueries(strsql)
            ' Any non-negative value is collapsed to -1, the success value the caller sees; a
            ' negative value passes through unchanged.
            If lResult >= 0 Then lResult = -1
        End If

PROC_EXIT:
        ' State 1 is adStateOpen, so only an open recordset is closed.
        If Not recExists Is Nothing Then
            If recExists.State = 1 Then recExists.Close()
            recExists = Nothing
        End If
        If Not clsRecordset Is Nothing Then
            clsRecordset = Nothing
        End If
        UpdateDefinitionName = lResult
        Exit Function

PROC_ERR:
        ' Every error is re-raised to the caller with its original number, source and description.
        Select Case Err.Number

            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume PROC_EXIT

        End Select
        Resume
    End Function

    '-----------------------------------------------------
    'UPDATE FIELDS
    '-----------------------------------------------------
    Public Function UpdateFields(ByVal import_source_id As Integer, ByRef recFields As Recordset) As Short
        ' Replaces a source's whole field list: it deletes every existing row, then inserts one
        ' row per record of recFields, numbering field_order from 1 in recordset order. It returns
        ' GET_TRUE, or GET_FALSE if any error reached the handler.
        On Error GoTo PROC_ERR

        Dim lResult As Short

        Dim strsql As String

        Dim dbconn As Connection
        Dim lRecNum As Integer

        Dim field_reg_id As Integer
        Dim field_length As Short
        Dim field_order As Short

        Dim recTemp As Recordset
        recTemp = New ADODB.Recordset
        dbconn = New ADODB.Connection
        dbconn.ConnectionString = gStr_connect
        ' A dedicated connection is used because SET IDENTITY_INSERT applies per session, so it
        ' must run on the same connection as the INSERT it surrounds.
        dbconn.Open()
        lResult = CompassUtil.GET_TRUE

        strsql = "DELETE FROM Import_sources_Fields WHERE Import_source_ID = " & CStr(import_source_id)

        dbconn.Execute(strsql, , ExecuteOptionEnum.adExecuteNoRecords Or CommandTypeEnum.adCmdText) 'Delete all fields

        field_order = 0
        ' With zero records only the delete runs, which leaves the source with no fields.
        If recFields.RecordCount = 0 Then
            'No Fields
        Else

            ' recFields is walked from its first record; the caller's recordset ends positioned at
            ' EOF.
            recFields.MoveFirst()
            Do While Not recFields.EOF
                field_reg_id = recFields.Fields("field_id").Value
                ' The counter is incremented before use, so three records get orders 1, 2 and 3,
                ' which is the order AllFields sorts by.
                field_order = field_order + 1
                field_length = recFields.Fields("field_length").Value


                ' When gODBC is set, identity insert is switched on and off around each single
                ' insert rather than once for the loop.
                If gODBC Then
                    strsql = "SET IDENTITY_INSERT import_sources_fields ON"
                    dbconn.Execute(strsql, lRecNum, ExecuteOptionEnum.adExecuteNoRecords Or CommandTypeEnum.adCmdText)
                End If


                strsql = make_sql_string(import_source_id, field_reg_id, field_length, field_order, 1)

                dbconn.Execute(strsql, lRecNum, ExecuteOptionEnum.adExecuteNoRecords Or CommandTypeEnum.adCmdText)

                If gODBC Then
                    strsql = "SET IDENTITY_INSERT import_sources_fields OFF"
                    dbconn.Execute(strsql, lRecNum, ExecuteOptionEnum.adExecuteNoRecords Or CommandTypeEnum.adCmdText)
                End If

                recFields.MoveNext()
            Loop
        End If

PROC_EXIT:
        If Not dbconn Is Nothing Then
            If dbconn.State = 1 Then dbconn.Close()
            dbconn = Nothing
        End If
        UpdateFields = lResult
        Exit Function

PROC_ERR:
        ' The result is set to GET_FALSE before the error number is examined. For -2147217900
        ' execution resumes at the statement after the failing one, so the loop goes on but the
        ' function still returns GET_FALSE.
        lResult = CompassUtil.GET_FALSE
        Select Case Err.Number

            Case -2147217900
                Resume Next

            Case Else
                ' Error details are copied into locals before the connection is closed, so the
                ' re-raise carries the values captured at the failure.
                Dim lErrNum As Integer = Err.Number
                Dim sErrSource As String = Err.Source
                Dim sErrDesc As String = Err.Description
                If Not dbconn Is Nothing AndAlso dbconn.State = 1 Then dbconn.Close()
                Err.Raise(lErrNum, sErrSource, sErrDesc)
                Resume PROC_EXIT

        End Select
        Resume
    End Function

    '-----------------------------------------------------
    'MAKE SQL STRING
    '-----------------------------------------------------
    Private Function make_sql_string(ByVal import_source_id As Integer, ByVal field_id As Integer, ByVal field_length As Short, ByVal field_order As Short, ByVal action As Short)
        ' Builds the INSERT for action 1, quoting every value as a string literal and leaving
        ' conversion to the column types to the database. For example, (5, 12, 30, 2) gives VALUES
        ' ('5', '12', '30', '2'). Any other action leaves strsql as Nothing, which is returned.
        Dim cImportSourceID As String
        Dim cFieldID As String
        Dim cFieldLength As String
        Dim cFieldOrder As String
        cImportSourceID = "'" & CStr(import_source_id) & "'"
        cFieldID = "'" & CStr(field_id) & "'"
        cFieldLength = "'" & CStr(field_length) & "'"
        cFieldOrder = "'" & CStr(field_order) & "'"
        Dim strsql As String

        Select Case action

            Case 1
                strsql = "INSERT INTO import_sources_fields (import_source_id, field_id, field_length,field_order)"
                strsql = strsql & " VALUES (" & cImportSourceID & ", "
                strsql = strsql & cFieldID & ", "
                strsql = strsql & cFieldLength & ", "
                strsql = strsql & cFieldOrder & ")"
        End Select
        make_sql_string = strsql
    End Function


    '-----------------------------------------------------
    'EXISTS
    '-----------------------------------------------------
    Public ReadOnly Property Exists(ByVal import_source_id) As Integer
        Get
            ' Returns GET_TRUE when an import_sources row has this id, and GET_FALSE otherwise.
            ' The parameter is untyped and turned into SQL text with CStr.
            On Error GoTo PROC_ERR

            Dim lResult As Integer
            lResult = GET_FALSE
            Dim recTemp As Recordset
            recTemp = New ADODB.Recordset
            Dim strsql As String
            strsql = "SELECT Import_Source_ID, Description"
            strsql = strsql & " FROM Import_sources"
            strsql = strsql & " WHERE Import_Source_ID = " & CStr(import_source_id)
            Dim clsRecordset As clsDisconnectedRecordset
            clsRecordset = New clsDisconnectedRecordset
            recTemp = clsRecordset.Execute(strsql)

            ' A Nothing recordset is treated the same as no row found.
            If Not recTemp Is Nothing Then
                If Not recTemp.EOF Then
                    lResult = GET_TRUE
                End If

                recTemp = Nothing
            End If

PROC_EXIT:
            Exists = lResult
            If Not clsRecordset Is Nothing Then
                clsRecordset = Nothing
            End If
            Exit Property

PROC_ERR:
            Select Case Err.Number

                Case Else
                    lResult = GET_FALSE
                    Err.Number = lResult
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    Resume PROC_EXIT

            End Select
            Resume
        End Get

    End Property

    '-----------------------------------------------------
    'GET DETAIL
    '-----------------------------------------------------
    Public ReadOnly Property Detail(ByVal import_source_id As Integer) As Recordset
        Get
            ' Returns the settings columns for one source as the disconnected recordset from
            ' clsRecordset.Execute. No row check is made here, so callers must test EOF
            ' themselves.
            On Error GoTo PROC_ERR

            Dim recTemp As ADODB.Recordset
            Dim clsRecordset As clsDisconnectedRecordset
            clsRecordset = New clsDisconnectedRecordset
            Dim strsql As String
            strsql = "SELECT Import_Source_ID, Description, Default_file_extension, File_type, Delimiters"
            strsql = strsql & ", CR_between_records, Default_receiver_group, Allow_Override_receiver_group"
            strsql = strsql & " FROM Import_sources"
            strsql = strsql & " WHERE Import_Source_ID = " & CStr(import_source_id)
            recTemp = clsRecordset.Execute(strsql)
PROC_EXIT:
            Detail = recTemp
            If Not clsRecordset Is Nothing Then
                clsRecordset = Nothing
            End If
            Exit Property

PROC_ERR:
            Select Case Err.Number

                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    Resume PROC_EXIT

            End Select
            Resume
        End Get
    End Property

    '-----------------------------------------------------
    'GET ALL FIELDS
    '-----------------------------------------------------
    Public ReadOnly Property AllFields(ByVal import_source_id As Integer) As Recordset
        Get
            ' Returns the fields in Field_order order, with columns named as UpdateFields reads
            ' them (field_id, field_length). This recordset can therefore be edited and passed
            ' back to UpdateFields to save a new list.
            On Error GoTo PROC_ERR

            Dim recTemp As ADODB.Recordset
            Dim clsRecordset As clsDisconnectedRecordset
            clsRecordset = New clsDisconnectedRecordset
            Dim strsql As String
            strsql = "SELECT Field_ID, Field_Length"
            strsql = strsql & " FROM Import_sources_Fields"
            strsql = strsql & " WHERE Import_source_ID = " & CStr(import_source_id)
            strsql = strsql & " ORDER BY Field_order"
            recTemp = clsRecordset.Execute(strsql)

PROC_EXIT:
            AllFields = recTemp
            If Not clsRecordset Is Nothing Then
                clsRecordset = Nothing
            End If
            Exit Property

PROC_ERR:
            Select Case Err.Number

                Case Else
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                    Resume PROC_EXIT

            End Select
            Resume
        End Get
    End Property

    '-----------------------------------------------------
    'ADD new
    '-----------------------------------------------------
    Public Function AddNew(ByVal newName As String) As Integer
        ' Returns GET_FALSE without inserting when the description is already used; otherwise it
        ' returns the import_source_id of the newly created row.
        On Error GoTo PROC_ERR

        Dim lResult As Integer

        Dim recTemp As Recordset
        Dim recInsert As Recordset
        Dim Exists = False
        Dim lRecNum As Integer

        recTemp = New ADODB.Recordset
        Dim clsRecordset As clsDisconnectedRecordset
        clsRecordset = New clsDisconnectedRecordset

        Dim strsql As String
        strsql = "SELECT * FROM import_sources WHERE description = '" & Replace(newName, "'", "''") & "'"
        recTemp = clsRecordset.Execute(strsql)

        ' In a single-line If, the statement after the colon is also part of Then, so Close runs
        ' only when a duplicate was found.
        If Not recTemp.EOF Then Exists = True : recTemp.Close()
        If Exists Then
            AddNew = CompassUtil.GET_FALSE
            Exit Function
        End If

        'Create an ief and get back its id
        Dim dbconn As Connection

        lRecNum = 0

        dbconn = New ADODB.Connection
        dbconn.ConnectionString = gStr_connect
        dbconn.Open()

        ' With gODBC, a plain INSERT is followed by SELECT @@Identity on the same dbconn, because
        ' @@Identity reports the last identity generated on that connection. The defaults are
        ' comma delimiter, file type 0, CR between records 1 and override 0.
        If gODBC Then
            strsql = "INSERT INTO import_sources (description, Delimiters, File_type"
            strsql = strsql & ", CR_Between_Records, Allow_Override_receiver_group)"
            strsql = strsql & " VALUES ('" & Replace(newName, "'", "''") & "', ',', 0, 1, 0)"
            dbconn.Execute(strsql, , ExecuteOptionEnum.adExecuteNoRecords Or CommandTypeEnum.adCmdText)

            'Now get id just added
            strsql = "SELECT @@Identity"
            recInsert = New ADODB.Recordset
            recInsert.Open(strsql, dbconn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly, CommandTypeEnum.adCmdText)
            lResult = recInsert.Fields(0).Value
            recInsert.Close()
            recInsert = Nothing
        Else
            ' Otherwise a keyset recordset with optimistic locking over the whole table adds the
            ' row with the same defaults, using True/False for the flags. After Update, the new id
            ' is read from the current record.
            recInsert = New ADODB.Recordset
            With recInsert
                .let_ActiveConnection(dbconn)

                .CursorType = CursorTypeEnum.adOpenKeyset
                .LockType = LockTypeEnum.adLockOptimistic
                .Open("import_sources")
            End With
            With recInsert
                If .Supports(CursorOptionEnum.adAddNew) Then
                    .AddNew()
                    .Fields("Description").Value = newName
                    .Fields("Delimiters").Value = ","
                    .Fields("File_Type").Value = 0

                    .Fields("CR_between_records").Value = True
                    .Fields("Allow_Override_receiver_group").Value = False
                    .Update()
                End If
            End With
            lResult = recInsert.Fields("import_source_id").Value
            recInsert.Close()
            recInsert = Nothing
        End If
        ' The function result is set only on the success path; the duplicate case has already
        ' exited with GET_FALSE.
        AddNew = lResult

PROC_EXIT:
        If Not recTemp Is Nothing Then
            If recTemp.State = 1 Then recTemp.Close()
            recTemp = Nothing
        End If

        If Not clsRecordset Is Nothing Then
            clsRecordset = Nothing
        End If

        If Not dbconn Is Nothing Then
            If dbconn.State = 1 Then dbconn.Close()
            dbconn = Nothing
        End If

        Exit Function

PROC_ERR:
        Select Case Err.Number

            Case Else
                Dim lErrNum As Integer = Err.Number
                Dim sErrSource As String = Err.Source
                Dim sErrDesc As String = Err.Description
                If Not dbconn Is Nothing AndAlso dbconn.State = 1 Then dbconn.Close()
                If Not recInsert Is Nothing AndAlso recInsert.State = 1 Then recInsert.Close()
                Err.Raise(lErrNum, sErrSource, sErrDesc)
                Resume PROC_EXIT

        End Select
        Resume
    End Function

    '-----------------------------------------------------
    'DELETE
    '-----------------------------------------------------
    Public Function Delete(ByVal import_source_id As Integer) As Integer
        ' Deletes the source's field rows first and then the source row itself. It returns 0 on
        ' success, since Terror starts at the Integer default, and returns 912 on any error, which
        ' is also raised as ValidationError.
        On Error GoTo PROC_ERR


        Dim Terror As Integer
        Dim recFields As Recordset
        recFields = New ADODB.Recordset

        Dim clsRecordset As clsDisconnectedRecordset
        clsRecordset = New clsDisconnectedRecordset
        Dim strsql As String

        Dim FieldCount As Short

        strsql = "SELECT Count(*) AS Field_count"
        strsql = strsql & " FROM Import_sources_Fields"
        strsql = strsql & " WHERE Import_sources_Fields.Import_source_ID=" & CStr(import_source_id)
        recFields = clsRecordset.Execute(strsql)
        FieldCount = recFields.Fields("Field_Count").Value

        ' CBool turns a non-zero count into True, so the field delete is skipped only when the
        ' source has no fields.
        If CBool(FieldCount) Then
            strsql = "DELETE FROM Import_sources_Fields WHERE Import_source_ID = " & CStr(import_source_id)
            ExecuteSQLQueries(strsql)
        End If
        strsql = "DELETE FROM Import_sources WHERE Import_source_ID = " & CStr(import_source_id)
        ExecuteSQLQueries(strsql)

PROC_EXIT:
        If Not recFields Is Nothing Then
            If recFields.State = 1 Then recFields.Close()
            recFields = Nothing
        End If
        If Not clsRecordset Is Nothing Then
            clsRecordset = Nothing
        End If

        Delete = Terror
        Exit Function

PROC_ERR:
        Select Case Err.Number

            Case Else
                RaiseEvent ValidationError(912, "")
                Terror = 912
                Resume PROC_EXIT

        End Select
        Resume
    End Function

    '-----------------------------------------------------
    'UPDATE DEFINITION
    '-----------------------------------------------------
    Public Function Update(ByVal import_source_id As Integer, ByVal recDefinition As Recordset) As Integer
        ' Copies every column of recDefinition's current row except import_source_id onto the
        ' stored row, over the write connection. It returns 0 on success, and 914 when
        ' recDefinition is empty. It returns 911 when the ids differ, the id is zero or negative,
        ' or no stored row exists, and 913 on any error. Every non-zero result is also raised as
        ' ValidationError.
        On Error GoTo PROC_ERR

        Dim lResult As Integer

        Dim field_name As String
        Dim field_value
        Dim field_number As Short
        Dim recTemp As ADODB.Recordset
        Dim dbConn As ADODB.Connection

        ' A closed recordset is opened first, so EOF and Fields can be read.
        If recDefinition.State <> 1 Then recDefinition.Open()
        If recDefinition.EOF Then
            RaiseEvent ValidationError(914, "")
            lResult = 914
        ElseIf recDefinition.Fields("import_source_id").Value <> import_source_id Or _
          import_source_id <= 0 Then
            RaiseEvent ValidationError(911, "")
            lResult = 911
        Else
            recTemp = New ADODB.Recordset
            Dim strsql As String
            strsql = "SELECT * FROM Import_sources WHERE import_source_id = " & _
              CStr(import_source_id)
            dbConn = New ADODB.Connection
            dbConn.ConnectionString = gStr_connect_write
            dbConn.Open()
            ' The stored row is opened client-side with optimistic locking, so the field
            ' assignments below can be written back by a single Update call.
            recTemp.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            recTemp.Open(strsql, dbConn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)

            If Not recTemp.EOF Then
                For field_number = 0 To recDefinition.Fields.Count - 1
                    field_name = recDefinition.Fields(field_number).Name

                    ' StrComp returns 0 for an equal name under text comparison, and 0 converts to
                    ' False, so only the key column (in any letter case) is skipped and the key is
                    ' never overwritten.
                    If StrComp(field_name, "import_source_id", vbTextCompare) Then
                        field_value = recDefinition.Fields(field_name).Value
                        ' Null or empty values are stored as DBNull; for example, an empty
                        ' Default_receiver_group becomes NULL rather than an empty string.
                        If IsDBNull(field_value) OrElse CStr(field_value) = "" Then
                            recTemp.Fields(field_name).Value = System.DBNull.Value
                        Else
                            ' Each recDefinition column must exist in import_sources, or the
                            ' assignment fails and the handler returns 913.
                            recTemp.Fields(field_name).Value = field_value
                        End If
                    End If
                Next
                ' One Update writes all the changed columns together after the loop.
                recTemp.Update()
                recTemp.Close()
            Else
                RaiseEvent ValidationError(911, "")
                lResult = 911
            End If
            If Not dbConn Is Nothing Then
                dbConn.Close()
                dbConn = Nothing
            End If
        End If

PROC_EXIT:
        Update = lResult
        Exit Function

PROC_ERR:
        ' On any error, the connection and recordset are closed if open, and 913 is both raised as
        ' ValidationError and returned instead of the error being re-raised.
        If Not dbConn Is Nothing AndAlso dbConn.State = 1 Then dbConn.Close()
        If Not recTemp Is Nothing AndAlso recTemp.State = 1 Then recTemp.Close()
        RaiseEvent ValidationError(913, "")
        lResult = 913
        Resume PROC_EXIT
        Resume
    End Function

End Class
