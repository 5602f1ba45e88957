' Stands in for ADODB (Microsoft ActiveX Data Objects): Recordset, Fields and Field. A Recordset keeps its rows in a
' DataTable with a current position; it is filled through System.Data.Odbc, and AddNew/Update on a connected, optimistic
' or pessimistic recordset write back to the table its SELECT names.

Public Interface _Recordset
    ReadOnly Property RecordCount As Integer
    Property PageSize As Integer
End Interface

Public Class RecordsetClass
    Inherits Recordset
End Class

Public Class Recordset
    Implements _Recordset
    Public Event WillChangeField(ByVal cFields As Integer, ByVal Fields As Object, ByRef adStatus As EventStatusEnum, ByVal pRecordset As Recordset)
    Public Event FieldChangeComplete(ByVal cFields As Integer, ByVal Fields As Object, ByVal pError As [Error], ByRef adStatus As EventStatusEnum, ByVal pRecordset As Recordset)

    Friend Table As New DataTable
    Private mRows As New List(Of DataRow)
    Private mPos As Integer
    Private mOpen As Boolean
    Private mCn As Connection
    Private mOwnCn As Boolean
    Private mSource As String = ""
    Private mFilter As Object = FilterGroupEnum.adFilterNone
    Private mSort As String = ""
    Private mEdit As DataRow
    Private mFields As Fields
    Private mKeyInfo As HashSet(Of String), mKeyTable As DataTable
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
    Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
    Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly
    Public Property PageSize As Integer = 10 Implements _Recordset.PageSize
    ''' <summary>
    ''' Index is only stored in this stub. In ADO it names the provider index that Seek uses on a
    ''' table-direct cursor.
    ''' </summary>
    Public Property Index As String = ""

    Private Shared Function IsArg(ByVal o As Object) As Boolean
        Return o IsNot Nothing AndAlso Not TypeOf o Is Reflection.Missing
    End Function

    Private Shared Sub Raise(ByVal n As Integer)
        Select Case n
            Case 3021 : Err.Raise(n, "ADODB.Recordset", "Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            Case 3704 : Err.Raise(n, "ADODB.Recordset", "Operation is not allowed when the object is closed.")
            Case 3705 : Err.Raise(n, "ADODB.Recordset", "Operation is not allowed when the object is open.")
            Case Else : Err.Raise(n, "ADODB.Recordset", "Arguments are of the wrong type, are out of acceptable range, or are in conflict with one another.")
        End Select
    End Sub

    Public Property ActiveConnection As Object
        Get
            Return mCn
        End Get
        Set(ByVal value As Object)
            ' This stub lets the connection change while the recordset is open. ADO allows
            ' ActiveConnection to be set only on a closed recordset.
            If mOwnCn AndAlso mCn.State = ObjectStateEnum.adStateOpen Then mCn.Close()
            mOwnCn = TypeOf value Is String
            mCn = If(mOwnCn, New Connection With {.ConnectionString = CStr(value)}, CType(value, Connection))
        End Set
    End Property

    Public Sub let_ActiveConnection(ByVal value As Object)
        ActiveConnection = value
    End Sub

    Public ReadOnly Property State As Integer
        Get
            Return If(mOpen, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
        End Get
    End Property

    ' Opens a SELECT or a table name on a connection (or connection string), a file written by Save, or, with no
    ' source, the fields appended so far (a fabricated recordset).
    Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional ByVal Options As Integer = -1)
        If mOpen Then Raise(3705)
        If CursorType <> CursorTypeEnum.adOpenUnspecified Then Me.CursorType = CursorType
        If LockType <> LockTypeEnum.adLockUnspecified Then Me.LockType = LockType
        If IsArg(ActiveConnection) Then Me.ActiveConnection = ActiveConnection
        If Not IsArg(Source) Then
            If LockType = LockTypeEnum.adLockUnspecified AndAlso Me.LockType = LockTypeEnum.adLockReadOnly AndAlso mCn Is Nothing Then Me.LockType = LockTypeEnum.adLockBatchOptimistic
            mOpen = True
            SetView()
            Return
        End If
        Dim src As String = CStr(Source)
        ' Only the DataTable XML that this stub's Save writes can be read back here. ADO opens
        ' files in its own ADTG or XML persistence format.
        If mCn Is Nothing AndAlso File.Exists(src) Then
            Table = New DataTable
            Table.ReadXml(src)
            mOpen = True
            SetView()
            Return
        End If
        If mCn Is Nothing Then Err.Raise(3709, "ADODB.Recordset", "The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
        If mOwnCn AndAlso mCn.State <> ObjectStateEnum.adStateOpen Then mCn.Open()
        If (Options <> -1 AndAlso (Options And (CommandTypeEnum.adCmdTable Or CommandTypeEnum.adCmdTableDirect)) <> 0) OrElse Regex.IsMatch(src, "^\s*[\w\[\]\.]+\s*$") Then src = "SELECT * FROM " & src
        Fill(mCn, src, Options)
        If Not mOpen AndAlso mOwnCn Then mCn.Close()
    End Sub

    ' Runs sql on cn; a result set becomes this recordset's rows, an action query leaves it closed. Returns the
    ' records affected (-1 for a SELECT).
    Friend Function Fill(ByVal cn As Connection, ByVal sql As String, ByVal options As Integer, Optional ByVal params As Parameters = Nothing) As Integer
        If mCn IsNot cn Then mCn = cn : mOwnCn = False
        mSource = sql
        Dim c As OdbcCommand = cn.NewCommand(sql)
        If params IsNot Nothing Then
            For Each p As Parameter In params
                c.Parameters.AddWithValue(p.Name, If(p.Value, DBNull.Value))
            Next
        End If
        Try
            Using cmd As OdbcCommand = c, r As OdbcDataReader = cmd.ExecuteReader()
                If r.FieldCount = 0 Then Return r.RecordsAffected
                Dim schema As DataTable = r.GetSchemaTable()
                Table = New DataTable
                For i As Integer = 0 To r.FieldCount - 1
                    Dim name As String = r.GetName(i)
                    Dim col As DataColumn = Table.Columns.Add(If(Table.Columns.Contains(name), name & "_" & i, name), r.GetFieldType(i))
                    col.Caption = name
                    Dim s As DataRow = schema.Rows(i)
                    col.ExtendedProperties("size") = If(IsDBNull(s("ColumnSize")), 0, s("ColumnSize"))
                    col.ExtendedProperties("base") = s("BaseTableName").ToString()
                    col.ExtendedProperties("attr") = FieldAttributeEnum.adFldUpdatable Or If(s("AllowDBNull").Equals(False), 0, FieldAttributeEnum.adFldIsNullable Or FieldAttributeEnum.adFldMayBeNull)
                Next
                Dim vals(r.FieldCount - 1) As Object
                Table.BeginLoadData()
                While r.Read()
                    r.GetValues(vals)
                    Table.LoadDataRow(vals, True)
                End While
                Table.EndLoadData()
            End Using
        Catch ex As OdbcException
            Connection.Fail(ex)
        End Try
        mOpen = True
        SetView()
        Return -1
    End Function

    ''' <summary>
    ''' Close here discards a pending AddNew or edit without error. ADO raises an error when a
    ''' recordset in edit mode is closed, so Update or CancelUpdate must come first.
    ''' </summary>
    Public Sub Close()
        If Not mOpen Then Raise(3704)
        mOpen = False
        mEdit = Nothing
        Table = New DataTable
        mRows = New List(Of DataRow)
        If mOwnCn AndAlso mCn.State = ObjectStateEnum.adStateOpen Then mCn.Close()
    End Sub

    ' The rows that Filter and Sort let through, from the first.
    Private Sub SetView()
        mRows = New List(Of DataRow)
        Dim f As String = If(TypeOf mFilter Is String, CStr(mFilter), "")
        If f = "" AndAlso mSort = "" Then
            For Each r As DataRow In Table.Rows
                If r.RowState <> DataRowState.Deleted Then mRows.Add(r)
            Next
        Else
            Try
                f = Regex.Replace(f, "<>\s*NULL\b", "IS NOT NULL", RegexOptions.IgnoreCase)
                f = Regex.Replace(f, "=\s*NULL\b", "IS NULL", RegexOptions.IgnoreCase)
                For Each v As DataRowView In New DataView(Table, f, mSort, DataViewRowState.CurrentRows)
                    mRows.Add(v.Row)
                Next
            Catch ex As DataException
                Raise(3001)
            End Try
        End If
        mPos = 0
    End Sub

    Public Property Filter As Object
        Get
            Return mFilter
        End Get
        Set(ByVal value As Object)
            Flush()
            ' Any Filter value that is not a non-blank string resets to adFilterNone here. ADO
            ' also filters by a FilterGroupEnum value or by an array of bookmarks.
            If TypeOf value Is String AndAlso CStr(value).Trim() <> "" Then mFilter = value Else mFilter = FilterGroupEnum.adFilterNone
            SetView()
        End Set
    End Property

    Public Property Sort As String
        Get
            Return mSort
        End Get
        Set(ByVal value As String)
            ' Sort works on any cursor location in this stub. ADO needs a client-side cursor for
            ' Sort.
            Flush()
            mSort = If(value, "")
            SetView()
        End Set
    End Property

    ''' <summary>
    ''' The LockType argument is ignored here, so the clone always takes this recordset's lock type.
    ''' ADO lets the caller ask for a read-only clone.
    ''' </summary>
    Public Function Clone(Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified) As Recordset
        Flush()
        Dim rs As New Recordset With {.Table = Table, .mCn = mCn, .mSource = mSource, .mOpen = mOpen, .CursorLocation = CursorLocation, .CursorType = CursorType, .LockType = Me.LockType, .PageSize = PageSize}
        rs.SetView()
        Return rs
    End Function

    Public ReadOnly Property Fields As Fields
        Get
            If mFields Is Nothing Then mFields = New Fields(Me)
            Return mFields
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Return Fields(Index)
        End Get
    End Property

    Friend Function CurrentRow() As DataRow
        If mPos < 0 OrElse mPos >= mRows.Count Then Raise(3021)
        Return mRows(mPos)
    End Function

    Public ReadOnly Property EOF As Boolean
        Get
            If Not mOpen Then Raise(3704)
            Return mPos >= mRows.Count
        End Get
    End Property

    Public ReadOnly Property BOF As Boolean
        Get
            If Not mOpen Then Raise(3704)
            Return mPos < 0 OrElse mRows.Count = 0
        End Get
    End Property

    ''' <summary>
    ''' This always counts the rows that the filter lets through. ADO can return -1 when it cannot
    ''' tell the count, as with a forward-only cursor.
    ''' </summary>
    Public ReadOnly Property RecordCount As Integer Implements _Recordset.RecordCount
        Get
            If Not mOpen Then Raise(3704)
            Return mRows.Count
        End Get
    End Property

    Public Sub MoveFirst()
        Flush()
        If mRows.Count = 0 Then Raise(3021)
        mPos = 0
    End Sub

    Public Sub MoveLast()
        Flush()
        If mRows.Count = 0 Then Raise(3021)
        mPos = mRows.Count - 1
    End Sub

    Public Sub MoveNext()
        Flush()
        If EOF Then Raise(3021)
        mPos += 1
    End Sub

    ''' <summary>
    ''' This stub moves back whatever the cursor type is. ADO raises an error on a forward-only
    ''' recordset.
    ''' </summary>
    Public Sub MovePrevious()
        Flush()
        If BOF Then Raise(3021)
        mPos -= 1
    End Sub

    ''' <summary>
    ''' Start is ignored, so the move always counts from the current row, unlike ADO, which counts
    ''' from the given bookmark. A move past either end stops at BOF or EOF here rather than
    ''' raising.
    ''' </summary>
    Public Sub Move(ByVal NumRecords As Integer, Optional ByVal Start As Object = Nothing)
        Flush()
        mPos = Math.Max(-1, Math.Min(mRows.Count, mPos + NumRecords))
    End Sub

    Public Property AbsolutePosition As Integer
        Get
            Return If(BOF, -2, If(EOF, -3, mPos + 1))
        End Get
        Set(ByVal value As Integer)
            Flush()
            mPos = value - 1
        End Set
    End Property

    Public ReadOnly Property PageCount As Integer
        Get
            Return If(PageSize > 0, (mRows.Count + PageSize - 1) \ PageSize, -1)
        End Get
    End Property

    Public Property AbsolutePage As Integer
        Get
            Return If(BOF, -2, If(EOF, -3, mPos \ PageSize + 1))
        End Get
        Set(ByVal value As Integer)
            Flush()
            If value < 1 OrElse value > PageCount Then Raise(3001)
            mPos = (value - 1) * PageSize
        End Set
    End Property

    ' A bookmark is the row itself, so it holds in clones too.
    Public Property Bookmark As Object
        Get
            Return CurrentRow()
        End Get
        Set(ByVal value As Object)
            Flush()
            mPos = mRows.IndexOf(TryCast(value, DataRow))
            If mPos < 0 Then Raise(3001)
        End Set
    End Property

    ''' <summary>
    ''' Only AddNew and Update depend on anything in this stub, and every other option gives True.
    ''' ADO answers by cursor type and provider, for example no bookmarks on a forward-only cursor.
    ''' </summary>
    Public Function Supports(ByVal CursorOptions As CursorOptionEnum) As Boolean
        If CursorOptions = CursorOptionEnum.adAddNew OrElse CursorOptions = CursorOptionEnum.adUpdate Then Return LockType <> LockTypeEnum.adLockReadOnly
        Return True
    End Function

    ' ADO's Find: one "field op value" criterion (=, <>, <, >, <=, >=, LIKE with * or %), from the current row or Start.
    Public Sub Find(ByVal Criteria As String, Optional ByVal SkipRecords As Integer = 0, Optional ByVal SearchDirection As SearchDirectionEnum = SearchDirectionEnum.adSearchForward, Optional ByVal Start As Object = Nothing)
        Flush()
        Dim m As Match = Regex.Match(Criteria, "^\s*\[?(.+?)\]?\s*(<>|<=|>=|=|<|>|\sLIKE\s)\s*(.*?)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not m.Success Then Raise(3001)
        Dim col As Integer = Fields(m.Groups(1).Value.Trim()).Index
        Dim op As String = m.Groups(2).Value.Trim().ToUpperInvariant()
        Dim lit As String = m.Groups(3).Value
        Dim target As Object
        If lit.StartsWith("'") AndAlso lit.EndsWith("'") AndAlso lit.Length > 1 Then
            target = lit.Substring(1, lit.Length - 2).Replace("''", "'")
        ElseIf lit.StartsWith("#") AndAlso lit.EndsWith("#") AndAlso lit.Length > 1 Then
            target = CDate(lit.Substring(1, lit.Length - 2))
        ElseIf lit.Equals("NULL", StringComparison.OrdinalIgnoreCase) Then
            target = DBNull.Value
        ElseIf IsNumeric(lit) Then
            target = CDbl(lit)
        Else
            target = lit
        End If
        Dim pattern As Regex = Nothing
        If op = "LIKE" Then pattern = New Regex("^" & Regex.Escape(CStr(target)).Replace("\*", ".*").Replace("%", ".*") & "$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        Dim stp As Integer = If(SearchDirection = SearchDirectionEnum.adSearchBackward, -1, 1)
        Dim p As Integer = mPos
        If IsArg(Start) Then p = mRows.IndexOf(TryCast(Start, DataRow))
        p += SkipRecords * stp
        If stp = 1 AndAlso p < 0 Then p = 0
        If stp = -1 AndAlso p >= mRows.Count Then p = mRows.Count - 1
        While p >= 0 AndAlso p < mRows.Count
            Dim v As Object = mRows(p)(col)
            Dim hit As Boolean
            If IsDBNull(target) OrElse IsDBNull(v) Then
                hit = (op = "=" AndAlso IsDBNull(v) = IsDBNull(target)) OrElse (op = "<>" AndAlso IsDBNull(v) <> IsDBNull(target))
            ElseIf pattern IsNot Nothing Then
                hit = pattern.IsMatch(CStr(v))
            Else
                Dim c As Integer
                If TypeOf v Is DateTime OrElse TypeOf target Is DateTime Then
                    c = Date.Compare(CDate(v), CDate(target))
                ElseIf TypeOf target Is Double AndAlso Not TypeOf v Is String Then
                    c = Convert.ToDouble(v).CompareTo(target)
                Else
                    c = String.Compare(CStr(v), CStr(target), StringComparison.OrdinalIgnoreCase)
                End If
                Select Case op
                    Case "=" : hit = c = 0
                    Case "<>" : hit = c <> 0
                    Case "<" : hit = c < 0
                    Case ">" : hit = c > 0
                    Case "<=" : hit = c <= 0
                    Case ">=" : hit = c >= 0
                End Select
            End If
            If hit Then mPos = p : Return
            p += stp
        End While
        mPos = If(stp = 1, mRows.Count, -1)
    End Sub

    ' Field values as an array (field, row) from Start (a BookmarkEnum or a bookmark) or the current row.
    Public Function GetRows(Optional ByVal Rows As Integer = -1, Optional ByVal Start As Object = Nothing, Optional ByVal Fields As Object = Nothing) As Object
        Flush()
        If TypeOf Start Is DataRow Then
            mPos = mRows.IndexOf(DirectCast(Start, DataRow))
        ElseIf IsArg(Start) AndAlso CInt(Start) = BookmarkEnum.adBookmarkFirst Then
            mPos = 0
        ElseIf IsArg(Start) AndAlso CInt(Start) = BookmarkEnum.adBookmarkLast Then
            mPos = mRows.Count - 1
        End If
        CurrentRow()
        Dim cols As New List(Of Integer)
        If Not IsArg(Fields) Then
            For i As Integer = 0 To Table.Columns.Count - 1 : cols.Add(i) : Next
        ElseIf IsArray(Fields) Then
            For Each f As Object In CType(Fields, Array) : cols.Add(Me.Fields(f).Index) : Next
        Else
            cols.Add(Me.Fields(Fields).Index)
        End If
        Dim n As Integer = mRows.Count - mPos
        If Rows >= 0 Then n = Math.Min(Rows, n)
        Dim a(cols.Count - 1, n - 1) As Object
        For r As Integer = 0 To n - 1
            For c As Integer = 0 To cols.Count - 1
                a(c, r) = mRows(mPos + r)(cols(c))
            Next
        Next
        mPos += n
        Return a
    End Function

    Public Sub AddNew(Optional ByVal FieldList As Object = Nothing, Optional ByVal Values As Object = Nothing)
        Flush()
        Dim row As DataRow = Table.NewRow()
        Table.Rows.Add(row)
        mRows.Add(row)
        mPos = mRows.Count - 1
        mEdit = row
        If IsArg(FieldList) Then Update(FieldList, Values)
    End Sub

    Friend Sub SetValue(ByVal f As Field, ByVal value As Object)
        Dim row As DataRow = CurrentRow()
        Dim status As EventStatusEnum = EventStatusEnum.adStatusOK
        RaiseEvent WillChangeField(1, New Object() {f}, status, Me)
        If status = EventStatusEnum.adStatusCancel Then Err.Raise(-2147217842, "ADODB.Field", "Operation was canceled.")
        ' The value takes the field's type as a Variant would: True in a number is -1, a date and a number convert as
        ' OLE dates.
        Dim tc As TypeCode = System.Type.GetTypeCode(Table.Columns(f.Index).DataType)
        Dim number As Boolean = tc >= TypeCode.SByte AndAlso tc <= TypeCode.Decimal
        If number AndAlso TypeOf value Is Boolean Then value = CInt(value)
        If number AndAlso TypeOf value Is Date Then value = CDate(value).ToOADate()
        If tc = TypeCode.DateTime AndAlso (TypeOf value Is Double OrElse TypeOf value Is Single OrElse TypeOf value Is Decimal) Then value = Date.FromOADate(CDbl(value))
        Try
            row(f.Index) = If(value, DBNull.Value)
        Catch ex As ArgumentException
            Err.Raise(-2147217887, "ADODB.Field", ex.Message)
        End Try
        mEdit = row
        RaiseEvent FieldChangeComplete(1, New Object() {f}, Nothing, status, Me)
    End Sub

    ' Saves the new or changed current row; a connected optimistic or pessimistic recordset writes it to its table.
    Public Sub Update(Optional ByVal Fields As Object = Nothing, Optional ByVal Values As Object = Nothing)
        If IsArray(Fields) Then
            For i As Integer = 0 To UBound(Fields) : Me.Fields(Fields(i)).Value = Values(i) : Next
        ElseIf IsArg(Fields) Then
            Me.Fields(Fields).Value = Values
        End If
        If mEdit Is Nothing Then Return
        Dim row As DataRow = mEdit
        mEdit = Nothing
        If mCn IsNot Nothing AndAlso (LockType = LockTypeEnum.adLockOptimistic OrElse LockType = LockTypeEnum.adLockPessimistic) Then WriteBack(row)
        row.AcceptChanges()
    End Sub

    Public ReadOnly Property EditMode As EditModeEnum
        Get
            If mEdit Is Nothing Then Return EditModeEnum.adEditNone
            Return If(mEdit.RowState = DataRowState.Added, EditModeEnum.adEditAdd, EditModeEnum.adEditInProgress)
        End Get
    End Property

    ' Drops the new or changed current row's edits.
    Public Sub CancelUpdate()
        If mEdit Is Nothing Then Return
        If mEdit.RowState = DataRowState.Added Then mRows.Remove(mEdit) : mPos = mRows.Count
        mEdit.RejectChanges()
        mEdit = Nothing
    End Sub

    ' ADO saves an edited row when the cursor leaves it.
    Private Sub Flush()
        If mEdit IsNot Nothing Then Update()
    End Sub

    Private Sub WriteBack(ByVal row As DataRow)
        Dim tbl As String = mSource.Trim()
        Dim m As Match = Regex.Match(tbl, "\bFROM\s+(\[[^\]]+\]|[\w.]+)", RegexOptions.IgnoreCase)
        If m.Success Then tbl = m.Groups(1).Value
        tbl = tbl.Trim("["c, "]"c)
        Dim cols As New List(Of DataColumn)
        For Each c As DataColumn In Table.Columns
            Dim base As String = CStr(If(c.ExtendedProperties("base"), ""))
            If base = "" OrElse base.Equals(tbl, StringComparison.OrdinalIgnoreCase) Then cols.Add(c)
        Next
        Try
            ' The table's key and auto-increment columns, as "name|key" and "name|auto".
            If mKeyInfo Is Nothing OrElse Table IsNot mKeyTable Then
                mKeyInfo = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                mKeyTable = Table
                Using kc As OdbcCommand = mCn.NewCommand("SELECT * FROM [" & tbl & "] WHERE 1 = 0"), r As OdbcDataReader = kc.ExecuteReader(CommandBehavior.KeyInfo)
                    For Each s As DataRow In r.GetSchemaTable().Rows
                        If s("IsKey").Equals(True) Then mKeyInfo.Add(s("ColumnName").ToString() & "|key")
                        If s("IsAutoIncrement").Equals(True) Then mKeyInfo.Add(s("ColumnName").ToString() & "|auto")
                    Next
                End Using
            End If
            Using cmd As OdbcCommand = mCn.NewCommand("")
                Dim sets As New List(Of String)
                If row.RowState = DataRowState.Added Then
                    For Each c As DataColumn In cols
                        If Not IsDBNull(row(c)) Then sets.Add("[" & c.Caption & "]") : cmd.Parameters.AddWithValue("p" & sets.Count, row(c))
                    Next
                    cmd.CommandText = "INSERT INTO [" & tbl & "] (" & String.Join(", ", sets) & ") VALUES (" & String.Join(", ", sets.ConvertAll(Function(x) "?")) & ")"
                Else
                    For Each c As DataColumn In cols
                        If Not Equals(row(c, DataRowVersion.Original), row(c)) Then sets.Add("[" & c.Caption & "] = ?") : cmd.Parameters.AddWithValue("p" & sets.Count, row(c))
                    Next
                    If sets.Count = 0 Then Return
                    Dim keys As List(Of DataColumn) = cols.FindAll(Function(c) mKeyInfo.Contains(c.Caption & "|key"))
                    If keys.Count = 0 Then keys = cols.FindAll(Function(c) c.DataType IsNot GetType(Byte()) AndAlso c.DataType IsNot GetType(Double) AndAlso c.DataType IsNot GetType(Single))
                    Dim where As New List(Of String)
                    For Each c As DataColumn In keys
                        Dim v As Object = row(c, DataRowVersion.Original)
                        If IsDBNull(v) Then
                            where.Add("[" & c.Caption & "] IS NULL")
                        Else
                            where.Add("[" & c.Caption & "] = ?") : cmd.Parameters.AddWithValue("w" & where.Count, v)
                        End If
                    Next
                    cmd.CommandText = "UPDATE [" & tbl & "] SET " & String.Join(", ", sets) & " WHERE " & String.Join(" AND ", where)
                End If
                cmd.ExecuteNonQuery()
                cmd.CommandText = "SELECT @@IDENTITY"
                cmd.Parameters.Clear()
                For Each c As DataColumn In cols
                    If row.RowState = DataRowState.Added AndAlso mKeyInfo.Contains(c.Caption & "|auto") AndAlso IsDBNull(row(c)) Then row(c) = cmd.ExecuteScalar()
                Next
            End Using
        Catch ex As OdbcException
            Connection.Fail(ex)
        End Try
    End Sub

    ' Writes the rows with their schema as XML; Open on the file reads them back.
    Public Sub Save(Optional ByVal Destination As Object = Nothing, Optional ByVal PersistFormat As Integer = 0)
        ' PersistFormat is ignored, so the file is always DataTable XML with its schema. ADO
        ' writes ADTG for 0 and its own XML for 1.
        Dim f As String = CStr(Destination)
        If File.Exists(f) Then Err.Raise(58, "ADODB.Recordset", "File already exists")
        If Table.TableName = "" Then Table.TableName = "Recordset"
        Table.WriteXml(f, XmlWriteMode.WriteSchema)
    End Sub
End Class

Public Class Fields
    Implements IEnumerable
    Private ReadOnly mRs As Recordset

    Friend Sub New(ByVal rs As Recordset)
        mRs = rs
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mRs.Table.Columns.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Dim i As Integer = If(TypeOf Index Is String, mRs.Table.Columns.IndexOf(CStr(Index)), CInt(Index))
            If i < 0 OrElse i >= Count Then Err.Raise(3265, "ADODB.Fields", "Item cannot be found in the collection corresponding to the requested name or ordinal.")
            Return New Field(mRs, i)
        End Get
    End Property

    ' Adds a field to a recordset that is built in memory.
    Public Sub Append(ByVal Name As String, ByVal Type As DataTypeEnum, Optional ByVal DefinedSize As Integer = 0, Optional ByVal Attrib As FieldAttributeEnum = FieldAttributeEnum.adFldUnspecified, Optional ByVal FieldValue As Object = Nothing)
        Dim t As System.Type
        Select Case Type
            Case DataTypeEnum.adSmallInt : t = GetType(Short)
            Case DataTypeEnum.adInteger : t = GetType(Integer)
            Case DataTypeEnum.adBigInt : t = GetType(Long)
            Case DataTypeEnum.adUnsignedTinyInt : t = GetType(Byte)
            Case DataTypeEnum.adSingle : t = GetType(Single)
            Case DataTypeEnum.adDouble : t = GetType(Double)
            Case DataTypeEnum.adCurrency, DataTypeEnum.adDecimal, DataTypeEnum.adNumeric : t = GetType(Decimal)
            Case DataTypeEnum.adDate, DataTypeEnum.adDBDate, DataTypeEnum.adDBTimeStamp : t = GetType(Date)
            Case DataTypeEnum.adBoolean : t = GetType(Boolean)
            Case DataTypeEnum.adBinary, DataTypeEnum.adVarBinary, DataTypeEnum.adLongVarBinary : t = GetType(Byte())
            Case DataTypeEnum.adVariant : t = GetType(Object)
            Case Else : t = GetType(String)
        End Select
        Dim col As DataColumn = mRs.Table.Columns.Add(Name, t)
        col.ExtendedProperties("adtype") = CInt(Type)
        col.ExtendedProperties("size") = DefinedSize
        If Attrib <> FieldAttributeEnum.adFldUnspecified Then col.ExtendedProperties("attr") = CInt(Attrib)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Dim l As New List(Of Field)
        For i As Integer = 0 To Count - 1 : l.Add(New Field(mRs, i)) : Next
        Return l.GetEnumerator()
    End Function
End Class

Public Class Field
    Private ReadOnly mRs As Recordset
    Friend ReadOnly Index As Integer

    Friend Sub New(ByVal rs As Recordset, ByVal i As Integer)
        mRs = rs
        Index = i
    End Sub

    ' The code sets a Field variable to DBNull.Value where no row supplies it; such a field reads as Null.
    Public Shared Widening Operator CType(ByVal v As DBNull) As Field
        Return New Field(Nothing, -1)
    End Operator

    Private ReadOnly Property Col As DataColumn
        Get
            Return mRs.Table.Columns(Index)
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return Col.Caption
        End Get
    End Property

    Public Property Value As Object
        Get
            Return If(mRs Is Nothing, DBNull.Value, mRs.CurrentRow()(Index))
        End Get
        Set(ByVal value As Object)
            mRs.SetValue(Me, value)
        End Set
    End Property

    Public ReadOnly Property Type As DataTypeEnum
        Get
            If Col.ExtendedProperties.Contains("adtype") Then Return CType(CInt(Col.ExtendedProperties("adtype")), DataTypeEnum)
            Select Case System.Type.GetTypeCode(Col.DataType)
                Case TypeCode.Int16, TypeCode.SByte : Return DataTypeEnum.adSmallInt
                Case TypeCode.Int32 : Return DataTypeEnum.adInteger
                Case TypeCode.Int64 : Return DataTypeEnum.adBigInt
                Case TypeCode.Byte : Return DataTypeEnum.adUnsignedTinyInt
                Case TypeCode.Single : Return DataTypeEnum.adSingle
                Case TypeCode.Double : Return DataTypeEnum.adDouble
                Case TypeCode.Decimal : Return DataTypeEnum.adNumeric
                Case TypeCode.DateTime : Return DataTypeEnum.adDBTimeStamp
                Case TypeCode.Boolean : Return DataTypeEnum.adBoolean
                Case TypeCode.String : Return DataTypeEnum.adVarChar
            End Select
            If Col.DataType Is GetType(Byte()) Then Return DataTypeEnum.adLongVarBinary
            If Col.DataType Is GetType(Guid) Then Return DataTypeEnum.adGUID
            Return DataTypeEnum.adVariant
        End Get
    End Property

    Public ReadOnly Property DefinedSize As Integer
        Get
            Return CInt(If(Col.ExtendedProperties("size"), 0))
        End Get
    End Property

    Public ReadOnly Property ActualSize As Integer
        Get
            Dim v As Object = Value
            If TypeOf v Is Byte() Then Return DirectCast(v, Byte()).Length
            If TypeOf v Is String Then Return CStr(v).Length
            Return If(IsDBNull(v), 0, DefinedSize)
        End Get
    End Property

    Public ReadOnly Property Attributes As FieldAttributeEnum
        Get
            Return CType(CInt(If(Col.ExtendedProperties("attr"), FieldAttributeEnum.adFldUpdatable Or FieldAttributeEnum.adFldIsNullable Or FieldAttributeEnum.adFldMayBeNull)), FieldAttributeEnum)
        End Get
    End Property
End Class
