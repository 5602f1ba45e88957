' The fixed (product) database cache of the larger program: each fixed table the callers ask
' about is read once through ADODB from the connection string in HKLM
' Software\Honeywell\COMPASS\ConnectionString value FixedOS, and every request gets a fresh
' recordset holding only the rows it asked for.
Friend Module FixedTables

    Private mTables As New Dictionary(Of String, ADODB.Recordset)(StringComparer.OrdinalIgnoreCase)

    Friend Function FixedConnectionString() As String
        Dim key As Microsoft.Win32.RegistryKey
        key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Honeywell\COMPASS\ConnectionString")
        If key Is Nothing Then Err.Raise(vbObjectError + 1, "FIXEDDBCACHELib", "No FixedOS connection string")
        FixedConnectionString = CStr(key.GetValue("FixedOS", ""))
        key.Close()
    End Function

    Friend Function OpenFixed(ByVal sql As String) As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rs.Open(sql, FixedConnectionString(), ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockBatchOptimistic)
        rs.ActiveConnection = Nothing
        OpenFixed = rs
    End Function

    ''' <summary>
    ''' Rows of the cached table (or SELECT) that match the filter, as a new in-memory recordset.
    ''' </summary>
    Friend Function CachedRows(ByVal table As String, ByVal filter As String) As ADODB.Recordset
        Dim src As ADODB.Recordset = Nothing
        SyncLock mTables
            If Not mTables.TryGetValue(table, src) Then
                src = OpenFixed(IIf(table Like "SELECT *", table, "SELECT * FROM " & table))
                mTables(table) = src
            End If
            If filter <> "" Then src.Filter = filter
            CachedRows = CopyRows(src)
            src.Filter = ADODB.FilterGroupEnum.adFilterNone
        End SyncLock
    End Function

    Friend Function CopyRows(ByVal src As ADODB.Recordset) As ADODB.Recordset
        Dim dst As New ADODB.Recordset
        Dim fld As ADODB.Field
        Dim i As Integer
        For Each fld In src.Fields
            dst.Fields.Append(fld.Name, fld.Type, fld.DefinedSize, fld.Attributes Or ADODB.FieldAttributeEnum.adFldIsNullable)
        Next fld
        dst.Open()
        If Not (src.EOF And src.BOF) Then src.MoveFirst()
        Do While Not src.EOF
            dst.AddNew()
            For i = 0 To src.Fields.Count - 1
                dst.Fields(i).Value = src.Fields(i).Value
            Next i
            dst.Update()
            src.MoveNext()
        Loop
        If dst.RecordCount > 0 Then dst.MoveFirst()
        CopyRows = dst
    End Function

End Module
