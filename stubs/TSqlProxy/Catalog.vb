' Part of the SQL Server stand-in (see Proxy.vb): what the rewrites need to know of the databases (identity columns,
' procedure parameters, reserved names), read from MariaDB's information_schema when the stand-in starts.

Module Catalog
    ' Table name (and db.table) -> the columns other than its identity column, for a table that has one.
    Public ReadOnly Identity As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
    ' Procedure name -> the number of parameters it declares.
    Public ReadOnly Params As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    ' Column names that MariaDB reserves and T-SQL does not.
    Public ReadOnly Reserved As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Private Const UserSchemas As String = " TABLE_SCHEMA NOT IN ('information_schema', 'mysql', 'performance_schema', 'sys') "

    Sub Load(ByVal connect As String)
        Using cn As New OdbcConnection(connect)
            cn.Open()
            Dim cmd As OdbcCommand = cn.CreateCommand()
            ' The main database's tables first: a bare name means its table.
            cmd.CommandText = "SELECT TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, EXTRA LIKE '%auto_increment%' FROM information_schema.COLUMNS WHERE" &
                UserSchemas & "ORDER BY TABLE_SCHEMA <> 'dbo', TABLE_SCHEMA, TABLE_NAME, ORDINAL_POSITION"
            Dim cols As New Dictionary(Of String, List(Of String)), auto As New HashSet(Of String)
            Using r As OdbcDataReader = cmd.ExecuteReader()
                While r.Read()
                    Dim key As String = r.GetString(0) & "." & r.GetString(1)
                    If Not cols.ContainsKey(key) Then cols(key) = New List(Of String)
                    If Convert.ToInt32(r.GetValue(3)) <> 0 Then auto.Add(key) Else cols(key).Add(r.GetString(2))
                End While
            End Using
            For Each key As String In cols.Keys
                If Not auto.Contains(key) Then Continue For
                Identity(key) = cols(key)
                Dim bare As String = key.Substring(key.IndexOf("."c) + 1)
                If Not Identity.ContainsKey(bare) Then Identity(bare) = cols(key)
            Next
            cmd.CommandText = "SELECT SPECIFIC_SCHEMA, SPECIFIC_NAME, COUNT(*) FROM information_schema.PARAMETERS WHERE ROUTINE_TYPE = 'PROCEDURE' GROUP BY 1, 2"
            Using r As OdbcDataReader = cmd.ExecuteReader()
                While r.Read()
                    Params(r.GetString(0) & "." & r.GetString(1)) = Convert.ToInt32(r.GetValue(2))
                    If Not Params.ContainsKey(r.GetString(1)) Then Params(r.GetString(1)) = Convert.ToInt32(r.GetValue(2))
                End While
            End Using
            ' A keyword that MariaDB refuses as a column alias is reserved there.
            cmd.CommandText = "SELECT DISTINCT COLUMN_NAME FROM information_schema.COLUMNS c JOIN information_schema.KEYWORDS k ON k.WORD = c.COLUMN_NAME WHERE" & UserSchemas
            Dim words As New List(Of String)
            Using r As OdbcDataReader = cmd.ExecuteReader()
                While r.Read() : words.Add(r.GetString(0)) : End While
            End Using
            For Each w As String In words
                If Keywords.Contains(w) Then Continue For
                cmd.CommandText = "SELECT 1 AS " & w
                Try
                    cmd.ExecuteScalar()
                Catch ex As OdbcException
                    Reserved.Add(w)
                End Try
            Next
        End Using
    End Sub
End Module
