Option Strict Off
Option Explicit On
''' <summary>
''' Keeps the extra feature rows of the non_e2_features table, keyed by panel_id, global_feature_id
''' and feature_Index.
''' </summary>
<System.Runtime.InteropServices.ProgId("DBNonE2Data_NET.DBNonE2Data")> Public Class DBNonE2Data
    ''' <summary>
    ''' Returns every row for one panel with the column aliases gfid, index and value, the same
    ''' names Write_Data reads back from recSAve.
    ''' </summary>
    Default Public ReadOnly Property DBData(ByVal panel_id As Integer) As ADODB.Recordset
        Get
            'UPGRADE_NOTE: Object rsData may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            Dim rsData As New clsDisconnectedRecordset

            'UPGRADE_NOTE: Object DBData may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            Dim l_rsdbdata As ADODB.Recordset

            Dim l_strsql As String
            'get all fields including non display fields
            l_strsql = "SELECT global_feature_id as gfid, feature_Index as [index], value"
            l_strsql = l_strsql & " FROM non_e2_features"
            ' changed from panel_guid to panel_id
            l_strsql = l_strsql & " WHERE Panel_id = " & panel_id
            ' Rows come sorted by feature id and then by index, so all indexes of one feature sit
            ' together.
            l_strsql = l_strsql & " ORDER BY global_feature_id, feature_Index"

            l_rsdbdata = New ADODB.Recordset

            l_rsdbdata = rsData.Execute(l_strsql)
            DBData = l_rsdbdata

            ' let go of local connection to the Panel DB
            l_rsdbdata = Nothing

            If Not rsData Is Nothing Then
                rsData = Nothing
            End If
        End Get
    End Property

    Function Delete(ByVal panel_id As Integer) As Short
        On Error GoTo ProcError

        Dim l_strsql As String

        ' Returns -1 on success; any failure leaves the function as raised error 716.
        Delete = -1

        l_strsql = "DELETE FROM Non_E2_Features WHERE Non_E2_Features.Panel_Id = " & panel_id

        ExecuteSQLQueries(l_strsql)

ProcExit:

        Exit Function

ProcError:
        Select Case Err.Number
            Case Else
                ' The caller sees error number 716 carrying the original source and description.
                Delete = 716
                Err.Number = Delete
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume ProcExit
        End Select

    End Function


    Function Copy(ByVal From_Panel_id As Integer, ByVal To_Panel_id As Integer) As Integer
        On Error GoTo ProcError
        Dim l_strSQL As String
        Dim l_strValue As String
        Dim l_status As Integer
        Dim l_records As Integer
        Dim l_index As String
        Dim l_FeatureID As String

        'UPGRADE_NOTE: Object l_rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim l_rs As ADODB.Recordset = New ADODB.Recordset
        Dim l_conn As ADODB.Connection

        l_strSQL = l_strSQL & "SELECT Non_e2_features.Global_feature_ID, Non_e2_features.Feature_index,Non_e2_features.value "
        ' 18 Dec 2003: DB Changes for V2.10, EIP25717
        l_strSQL = l_strSQL & "FROM Non_e2_features "
        ' Reads the source panel's rows; the inserts below run on a separate connection opened
        ' from gStr_connect.
        l_strSQL = l_strSQL & "WHERE Non_e2_features.Panel_ID=" & From_Panel_id

        With l_rs
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockOptimistic
            .Open(l_strSQL, gStr_connect_write)
        End With

        ' Starts as "0"; each row sets it from its own Value, or back to "0" when that Value is
        ' null.
        l_strValue = "0"

        'UPGRADE_NOTE: Object l_conn may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        l_conn = New ADODB.Connection
        With l_conn
            .ConnectionString = gStr_connect
            .Open()
        End With

        Do While Not l_rs.EOF
            ' if the value is null, set l_strValue to "0"
            If Not IsDBNull(l_rs.Fields.Item("Value").Value) Or IsNothing(l_rs.Fields.Item("Value").Value) Then
                l_strValue = l_rs.Fields.Item("Value").Value
            Else
                l_strValue = "0"
            End If
            ' An empty value is stored as "0", never as an empty string.
            If (l_strValue = Nothing) Or (Len(l_strValue) <= 0) Then
                l_strValue = "0"
            End If

            ' note the null check needs to be done here, coz the variables get reused.

            If Not IsDBNull(l_rs.Fields.Item("global_feature_id").Value) Or IsNothing(l_rs.Fields.Item("global_feature_id").Value) Then
                l_FeatureID = l_rs.Fields.Item("global_feature_id").Value
            End If

            ' note the null check needs to be done here, coz the variables get reused.
            If Not IsDBNull(l_rs.Fields.Item("feature_index").Value) Or IsNothing(l_rs.Fields.Item("feature_index").Value) Then
                l_index = l_rs.Fields.Item("feature_index").Value
            End If

            ' With gODBC nonzero the value column is written unbracketed; otherwise it is written
            ' as [value].
            If gODBC <> 0 Then
                l_strSQL = "INSERT INTO Non_e2_features ( Global_feature_ID, Feature_index, value, Panel_ID ) "
            Else
                l_strSQL = "INSERT INTO Non_e2_features ( Global_feature_ID, Feature_index, [value], Panel_ID ) "
            End If
            ' Single quotes in the value are doubled, so O'Brien is written as 'O''Brien'; the id
            ' and index go in unquoted.
            l_strSQL = l_strSQL & "Values (" & l_FeatureID & "," & l_index & ",'" & Replace(l_strValue, "'", "''") & "'," & To_Panel_id & ")"

            ' 100:
            l_conn.Execute(l_strSQL, l_records, ADODB.ExecuteOptionEnum.adExecuteNoRecords + ADODB.CommandTypeEnum.adCmdText)
            l_rs.MoveNext()
        Loop
        Copy = -1


ProcExit:
        If Not l_rs Is Nothing Then
            If l_rs.State = ADODB.ObjectStateEnum.adStateOpen Then l_rs.Close()
            l_rs = Nothing
        End If

        If Not l_conn Is Nothing Then
            If l_conn.State = ADODB.ObjectStateEnum.adStateOpen Then l_conn.Close()
            l_conn = Nothing
        End If
        ' Copy returns -1 when every row is copied; after an error it returns the status set by
        ' the error handler, which resumes here.
        Exit Function

ProcError:
        '2000 - Temporary changes to avoid compiling of Event Handler
        Select Case Err.Number
            Case Else
                l_status = 714
                Err.Number = l_status
                Copy = l_status
                ' Errors are shown in a message box and are not raised to the caller.
                MsgBox("Cannot copy non-e2 data", MsgBoxStyle.Critical, "DBPanelServer - Copy")
                Resume ProcExit
        End Select

    End Function

    'write the data passed in to the database:
    '[io] recSAve = (recordset) the recordset containing the values to write and information about them
    'All rows are retrieved from recSAve, so this should only contain the required rows
    'returns -1 when all rows are written; errors are raised to the caller

    Function Write_Data(ByVal panel_id As Integer, ByRef recSAve As ADODB.Recordset) As Short
        On Error GoTo ProcError
        'UPGRADE_NOTE: Object l_rs may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim l_rs As ADODB.Recordset
        Dim l_conn As ADODB.Connection
        Dim l_status As Integer

        Dim l_glob_fid As Integer
        Dim l_index As Short
        Dim l_value As Object
        ' 8 April 2004
        Dim l_bActionRequired As Boolean

        Dim l_strsql As String
        Dim l_sql_val As Object

        Dim l_action As Boolean ' to mark the action to be taken - Add, Delete or Update

        l_rs = New ADODB.Recordset
        l_conn = New ADODB.Connection
        With l_conn
            .ConnectionString = gStr_connect
            .Open()
        End With

        ' Stays -1 only if every row is processed without error.
        Write_Data = -1

        With recSAve
            ' Always starts from the first row, whatever the current position of recSAve.
            If Not (.BOF And .EOF) Then .MoveFirst()
            Do While Not .EOF 'each row of recSave

                ' carefully allocate parameters for each row
                l_glob_fid = recSAve.Fields.Item("gfid").Value
                l_index = recSAve.Fields.Item("index").Value
                l_value = recSAve.Fields.Item("Value").Value
                If IsDBNull(l_value) OrElse l_value = Nothing Then
                    l_value = "0"
                End If

                ' True means add or update the row, and False means delete it.
                l_action = recSAve.Fields.Item("action").Value

                'get the SQL statement we will use

                l_strsql = make_sql_string(panel_id, l_glob_fid, l_index, l_value)

                '---------------------------------------------------

                l_rs = l_conn.Execute(l_strsql, , ADODB.CommandTypeEnum.adCmdText)


                ' No matching row means the setting does not exist yet for this panel, feature and
                ' index.
                If (l_rs.EOF) Then
                    l_sql_val = ""
                    l_bActionRequired = False
                Else
                    ' The stored value is read before the recordset is closed on the next step.
                    l_sql_val = l_rs.Fields.Item("Value").Value
                    l_bActionRequired = True
                End If

                l_rs.Close()

                'now, if we are adding we have to do an insert
                'And if we are updating there is an update, and else for a delete
                If l_action = True Then
                    ' An existing row is updated only when its stored value differs from the
                    ' incoming value. An identical existing row is left alone, and a missing row
                    ' is inserted.
                    If l_bActionRequired And (l_sql_val <> l_value) Then
                        l_strsql = make_sql_string(panel_id, l_glob_fid, l_index, l_value, 2)
                        l_conn.Execute(l_strsql, l_status, ADODB.ExecuteOptionEnum.adExecuteNoRecords + ADODB.CommandTypeEnum.adCmdText)
                    ElseIf Not l_bActionRequired Then
                        l_strsql = make_sql_string(panel_id, l_glob_fid, l_index, l_value, 1)
                        l_conn.Execute(l_strsql, l_status, ADODB.ExecuteOptionEnum.adExecuteNoRecords + ADODB.CommandTypeEnum.adCmdText)
                    End If
                Else
                    'we are deleting
                    If l_bActionRequired Then
                        ' Deleting a row that does not exist does nothing.
                        l_strsql = make_sql_string(panel_id, l_glob_fid, l_index, l_value, 3)
                        l_conn.Execute(l_strsql, l_status, ADODB.ExecuteOptionEnum.adExecuteNoRecords + ADODB.CommandTypeEnum.adCmdText)
                    End If
                End If
                .MoveNext()

            Loop

        End With

ProcExit:

        If Not l_conn Is Nothing Then
            If l_conn.State = ADODB.ObjectStateEnum.adStateOpen Then l_conn.Close()
            l_conn = Nothing
        End If

        Exit Function

ProcError:

        ' Sets 0, then raises the original error number to the caller.
        Write_Data = 0
        Select Case Err.Number
            Case Else
                Dim l_errNum As Integer = Err.Number
                Dim l_errSrc As String = Err.Source
                Dim l_errDesc As String = Err.Description
                If Not l_conn Is Nothing Then
                    If l_conn.State = ADODB.ObjectStateEnum.adStateOpen Then l_conn.Close()
                    l_conn = Nothing
                End If
                Err.Raise(l_errNum, l_errSrc, l_errDesc)
                Resume ProcExit
        End Select


    End Function

    'make a SQL statement for reading or writing non-e2 data /button data

    Private Function make_sql_string(ByVal panel_id As Integer, ByVal global_feature_id As Integer, ByVal feature_index As Short, ByVal Value As Object, Optional ByVal action As Short = 0) As Object
        ' 8 April 2004
        'changed from signature (ByVal panel_id As long, ByVal global_feature_id As Integer, ByVal feature_index As Integer, Optional ByVal action As Integer = 0) As Object

        Dim exists3, exists2, exists1 As String 'parameters

        'composite values
        Dim l_strsql As String
        Dim Value1 As Object
        ' 8 April 2004
        Dim l_strValue As String

        'get the facts together ( might not use all )
        'remove existing double apostrophies before adding into DB
        Value1 = "'" & DoubleApostrophe(Trim(Value)) & "'"
        ' The value is trimmed and wrapped in quotes here. For example, " 5 " becomes '5'. The
        ' comparison in Write_Data uses the untrimmed value, so " 5 " against a stored "5" still
        ' causes an update.
        l_strValue = Value1

        If (l_strValue = Nothing) Or (Len(l_strValue) <= 0) Then
            l_strValue = "0"
        End If

        ' The INSERT passes panel, feature and index as quoted literals, while the WHERE clauses
        ' use them unquoted.
        exists3 = "'" & panel_id & "'"
        exists2 = "'" & global_feature_id & "'"
        exists1 = "'" & feature_index & "'"

        Select Case action

            ' The value argument is ignored for this case.
            Case 0 'exists
                l_strsql = "SELECT [value] FROM non_e2_features"
                l_strsql = l_strsql & " WHERE panel_id = " & panel_id
                l_strsql = l_strsql & " AND global_feature_id = " & global_feature_id
                l_strsql = l_strsql & " AND feature_Index = " & feature_index

            Case 1 'create
                'We should not be trying to insert duplicate records !!!
                l_strsql = "INSERT INTO non_e2_features (panel_id, global_feature_id, feature_index, [value])"
                ' For panel 7, feature 12, index 3 and value A this builds VALUES ('7', '12', '3',
                ' 'A').
                l_strsql = l_strsql & " VALUES (" & exists3 & ", "
                l_strsql = l_strsql & exists2 & ", "
                l_strsql = l_strsql & exists1 & ", "
                l_strsql = l_strsql & l_strValue & ")"

            Case 2 'update
                l_strsql = "UPDATE non_e2_features SET [value] = " & l_strValue
                l_strsql = l_strsql & " WHERE panel_id = " & panel_id
                l_strsql = l_strsql & " AND global_feature_id = " & global_feature_id
                l_strsql = l_strsql & " AND feature_Index = " & feature_index

            Case 3 'delete!
                l_strsql = "DELETE FROM non_e2_features"
                l_strsql = l_strsql & " WHERE panel_id = " & panel_id
                l_strsql = l_strsql & " AND global_feature_id = " & global_feature_id
                l_strsql = l_strsql & " AND feature_Index = " & feature_index

        End Select

        ' Any action outside 0 to 3 leaves the returned string unset.
        make_sql_string = l_strsql

    End Function

    'generate a command to do the required sql.
    'The action is the same as for make_sql_string

    Private Function make_sql_command(ByVal action As Short) As ADODB.Command
        On Error GoTo ProcError
        'UPGRADE_NOTE: Object cmdsql may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim cmdsql As New ADODB.Command
        Dim strsql As String


        Select Case action

            Case 0 'exists
                strsql = "SELECT [value] FROM non_e2_features"
                strsql = strsql & " WHERE panel_id = ?"
                strsql = strsql & " AND global_feature_id = ?"
                strsql = strsql & " AND feature_Index = ?"

                cmdsql.CommandText = strsql
                ' ADO parameters are positional, so they are appended in the same order as the ?
                ' marks.
                cmdsql.Parameters.Append(cmdsql.CreateParameter("panel_id", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 0))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("global_feature_id", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 0))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("Feature_index", ADODB.DataTypeEnum.adSmallInt, ADODB.ParameterDirectionEnum.adParamInput, 0))


            Case 1 'create
                ' The four parameters below follow the column order panel_id, global_feature_id,
                ' feature_index, value.
                strsql = "INSERT INTO non_e2_features (panel_id, global_feature_id, feature_index, [value])"
                strsql = strsql & " VALUES (?,?,?,?)"

                cmdsql.CommandText = strsql

                cmdsql.Parameters.Append(cmdsql.CreateParameter("panel_id", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 0, ""))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("global_feature_id", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 0, ""))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("feature_index", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, ""))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("value", ADODB.DataTypeEnum.adBSTR, ADODB.ParameterDirectionEnum.adParamInput, 255, ""))

            Case 2 'update
                strsql = "UPDATE non_e2_features SET [value] = ?"
                strsql = strsql & " WHERE panel_id = ?"
                strsql = strsql & " AND global_feature_id = ?"
                strsql = strsql & " AND feature_Index = ?"

                cmdsql.CommandText = strsql
                cmdsql.Parameters.Append(cmdsql.CreateParameter("panel_id", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 0, ""))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("global_feature_id", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 0, ""))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("feature_index", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, ""))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("value", ADODB.DataTypeEnum.adBSTR, ADODB.ParameterDirectionEnum.adParamInput, 255, ""))

            Case 3 'delete!
                strsql = "DELETE FROM non_e2_features"
                strsql = strsql & " WHERE panel_id = ?"
                strsql = strsql & " AND global_feature_id = ?"
                strsql = strsql & " AND feature_Index = ?"


                cmdsql.CommandText = strsql
                cmdsql.Parameters.Append(cmdsql.CreateParameter("panel_id", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 0, ""))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("global_feature_id", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 0, ""))
                cmdsql.Parameters.Append(cmdsql.CreateParameter("feature_index", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, ""))

        End Select

        make_sql_command = cmdsql
        cmdsql = Nothing

ProcExit:

        Exit Function

ProcError:
        Select Case Err.Number
            Case Else
                Err.Raise(Err.Number, Err.Source, Err.Description)
                Resume ProcExit
        End Select

    End Function
End Class
