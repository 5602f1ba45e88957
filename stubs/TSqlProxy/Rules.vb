' Part of the SQL Server stand-in (see Proxy.vb): T-SQL's own rules, put in the words MariaDB reads. Each rule is
' written once for every statement of its kind.

Module Rules
    ' Words that end a select list at its own depth.
    Private ReadOnly ListEnd() As String = {"FROM", "INTO", "WHERE", "GROUP", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT", "FOR", "OPTION", "LIMIT"}
    Private ReadOnly Hints() As String = {"NOLOCK", "READUNCOMMITTED", "UPDLOCK", "HOLDLOCK", "ROWLOCK", "PAGLOCK", "TABLOCK", "TABLOCKX",
        "READPAST", "XLOCK", "SERIALIZABLE", "REPEATABLEREAD", "READCOMMITTED", "READCOMMITTEDLOCK", "NOWAIT", "FASTFIRSTROW", "INDEX",
        "FORCESEEK", "FORCESCAN", "NOEXPAND", "SNAPSHOT", "KEEPIDENTITY", "KEEPDEFAULTS", "IGNORE_CONSTRAINTS", "IGNORE_TRIGGERS"}
    Private ReadOnly JoinWords() As String = {"ON", "INNER", "LEFT", "RIGHT", "FULL", "OUTER", "CROSS", "JOIN", "WHERE", "WITH"}

    ' The SQL text of one command, rewritten. Statements are cut at each ";" outside parentheses. The ODBC driver counts
    ' them in the text it was given, prepares each alone (MariaDB prepares one at a time), and reads one result a
    ' statement of a query: a statement that DropSetOptions empties is "DO 0", and a prepared command of more statements
    ' (which MariaDB refuses) passes as it is.
    Function Translate(ByVal sql As String, ByVal prepared As Boolean) As String
        Dim all As List(Of Tok) = Tokenize(sql), stmts As New List(Of List(Of Tok)), st As Integer = 0
        For i As Integer = 0 To all.Count
            If i < all.Count AndAlso Not (all(i).Kind = TokKind.Semi AndAlso all(i).Depth = 0) Then Continue For
            Dim s As List(Of Tok) = all.GetRange(st, i - st)
            If s.Exists(Function(t) t.Significant) Then stmts.Add(s)
            st = i + 1
        Next
        If prepared AndAlso stmts.Count > 1 Then Return sql
        Dim texts As New List(Of String)
        For Each s As List(Of Tok) In stmts
            DropSetOptions(s)
            If Not s.Exists(Function(t) t.Significant) Then texts.Add("DO 0") : Continue For
            For Each rule As Action(Of List(Of Tok)) In New Action(Of List(Of Tok))() {AddressOf ThreePartNames, AddressOf DropHints,
                    AddressOf QuoteReserved, AddressOf CatalogViews, AddressOf Functions, AddressOf Aliases, AddressOf StarItem, AddressOf DeleteFrom, AddressOf UpdateFrom,
                    AddressOf UnionOrder, AddressOf InsertColumns, AddressOf CallDefaults}
                rule(s)
                s = Tokenize(Join(s))
            Next
            texts.Add(Join(s))
        Next
        Return String.Join(";", texts)
    End Function

    ' SET STATISTICS IO|TIME|PROFILE|XML[, ...] ON|OFF and SET IDENTITY_INSERT t ON|OFF: MariaDB keeps no such
    ' settings and takes explicit identity values as they come.
    Private Sub DropSetOptions(ByVal s As List(Of Tok))
        Dim i As Integer = 0
        While i < s.Count
            Dim j As Integer = Sig(s, i), e As Integer = -1
            If s(i).Is_("SET") AndAlso s(i).Depth = 0 AndAlso At(s, j, Function(t) t.Is_("STATISTICS")) Then
                Do
                    j = Sig(s, Sig(s, j))
                Loop While At(s, j, Function(t) t.Kind = TokKind.Comma)
                e = j
            ElseIf s(i).Is_("SET") AndAlso s(i).Depth = 0 AndAlso At(s, j, Function(t) t.Is_("IDENTITY_INSERT")) AndAlso At(s, Sig(s, j), Function(t) t.IsName) Then
                e = Sig(s, NameEnd(s, Sig(s, j)))
            End If
            If At(s, e, Function(t) t.Is_("ON", "OFF")) Then s.RemoveRange(i, e - i + 1) Else i += 1
        End While
    End Sub

    ' db.dbo.t (and db..t) is db.t, and dbo.t (dbo.t.col) the current database's t: MariaDB's databases have no schemas.
    Private Sub ThreePartNames(ByVal s As List(Of Tok))
        For i As Integer = s.Count - 3 To 0 Step -1
            If s(i).IsName AndAlso s(i).Bare.Equals("dbo", StringComparison.OrdinalIgnoreCase) AndAlso s(i + 1).Kind = TokKind.Dot AndAlso
                    s(i + 2).IsName AndAlso Not (i > 0 AndAlso s(i - 1).Kind = TokKind.Dot) Then
                s.RemoveRange(i, 2)
                Continue For
            End If
            If i = 0 Then Exit For
            If s(i - 1).IsName AndAlso Not (i >= 2 AndAlso s(i - 2).Kind = TokKind.Dot) AndAlso s(i).Kind = TokKind.Dot Then
                If s(i + 1).IsName AndAlso s(i + 1).Bare.Equals("dbo", StringComparison.OrdinalIgnoreCase) AndAlso s(i + 2).Kind = TokKind.Dot AndAlso i + 3 < s.Count AndAlso s(i + 3).IsName Then
                    s.RemoveRange(i + 1, 2)
                ElseIf s(i + 1).Kind = TokKind.Dot AndAlso s(i + 2).IsName Then
                    s.RemoveAt(i + 1)
                End If
            End If
        Next
    End Sub

    ' A database's INFORMATION_SCHEMA views show its own objects; MariaDB's show every database's: the view read in a
    ' FROM is narrowed to the current database.
    Private Sub CatalogViews(ByVal s As List(Of Tok))
        For i As Integer = s.Count - 3 To 0 Step -1
            If Not (s(i).IsName AndAlso s(i).Bare.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase) AndAlso
                    s(i + 1).Kind = TokKind.Dot AndAlso s(i + 2).IsName AndAlso At(s, Sig(s, i, -1), Function(t) t.Is_("FROM", "JOIN"))) Then Continue For
            Dim view As String = s(i + 2).Bare.ToUpperInvariant(), a As Integer = Sig(s, i + 2)
            Dim owner As String = If(view = "ROUTINES", "ROUTINE_SCHEMA", If(view = "PARAMETERS", "SPECIFIC_SCHEMA", "TABLE_SCHEMA"))
            If Not {"TABLES", "COLUMNS", "VIEWS", "TABLE_CONSTRAINTS", "KEY_COLUMN_USAGE", "ROUTINES", "PARAMETERS"}.Contains(view) Then Continue For
            Dim aliased As Boolean = At(s, a, Function(t) t.Is_("AS") OrElse (t.IsName AndAlso Not Keywords.Contains(t.Text)))
            s.RemoveRange(i, 3)
            s.Insert(i, New Tok(TokKind.Other, "(SELECT * FROM information_schema." & view & " WHERE " & owner & " = DATABASE())" & If(aliased, "", " AS " & view)))
        Next
    End Sub

    ' Table hints, WITH (NOLOCK, ...) or (fastfirstrow) after a table, are dropped: MariaDB has none of them.
    Private Sub DropHints(ByVal s As List(Of Tok))
        For i As Integer = s.Count - 1 To 0 Step -1
            If s(i).Kind <> TokKind.Open OrElse Not At(s, Sig(s, i), Function(t) t.Is_(Hints)) Then Continue For
            Dim c As Integer = CloseOf(s, i), d As Integer = s(i).Depth + 1
            If s.GetRange(i, c - i).Exists(Function(t) t.Depth = d AndAlso t.Kind = TokKind.Word AndAlso Not t.Is_(Hints)) Then Continue For
            Dim p As Integer = Sig(s, i, -1)
            If At(s, p, Function(t) t.Is_("WITH")) Then
                i = p
            ElseIf Not At(s, p, Function(t) t.IsName) Then
                Continue For
            End If
            s.RemoveRange(i, Math.Min(c, s.Count - 1) - i + 1)
            s.Insert(i, New Tok(TokKind.Space, " "))
        Next
    End Sub

    ' A name that T-SQL allows and MariaDB reserves (a column "partition") is quoted where it stands as a name,
    ' that is not before BY or "(" as the keyword.
    Private Sub QuoteReserved(ByVal s As List(Of Tok))
        For i As Integer = 0 To s.Count - 1
            If s(i).Kind = TokKind.Word AndAlso Catalog.Reserved.Contains(s(i).Text) AndAlso
                    Not At(s, Sig(s, i), Function(t) t.Is_("BY") OrElse t.Kind = TokKind.Open) Then
                s(i) = New Tok(TokKind.Name, "`" & s(i).Text & "`")
            End If
        Next
    End Sub

    ' ISNULL(a, b) is IFNULL(a, b); CONVERT(type, expr[, style]) is CAST(expr AS type), in a type that CAST takes;
    ' DATEDIFF(day, a, b) (dw, dd and d count days too) is DATEDIFF(b, a), a 'yyyymmdd hh:mm:ss' date written as MariaDB reads it.
    Private Sub Functions(ByVal s As List(Of Tok))
        For i As Integer = s.Count - 1 To 0 Step -1
            Dim o As Integer = Sig(s, i)
            If Not s(i).Is_("ISNULL", "CONVERT", "DATEDIFF") OrElse Not At(s, o, Function(t) t.Kind = TokKind.Open) Then Continue For
            Dim c As Integer = CloseOf(s, o), args As List(Of Integer()) = Parts(s, o + 1, c, s(o).Depth + 1)
            If s(i).Is_("ISNULL") AndAlso args.Count = 2 Then
                s(i).Text = "IFNULL"
            ElseIf s(i).Is_("CONVERT") AndAlso args.Count >= 2 AndAlso c < s.Count Then
                Dim type As String = CastType(s.GetRange(args(0)(0), args(0)(1) - args(0)(0)))
                If type Is Nothing Then Continue For
                Dim expr As String = Join(s.GetRange(args(1)(0), args(1)(1) - args(1)(0))).Trim()
                s.RemoveRange(i, c - i + 1)
                s.Insert(i, New Tok(TokKind.Other, "CAST(" & expr & " AS " & type & ")"))
            ElseIf s(i).Is_("DATEDIFF") AndAlso args.Count = 3 AndAlso c < s.Count Then
                If Not {"DAY", "DD", "D", "DW"}.Contains(Join(s.GetRange(args(0)(0), args(0)(1) - args(0)(0))).Trim().ToUpperInvariant()) Then Continue For
                Dim dates() As String = args.Skip(1).Select(Function(a) RegularExpressions.Regex.Replace(Join(s.GetRange(a(0), a(1) - a(0))).Trim(), "^'(\d{4})(\d\d)(\d\d) ", "'$1-$2-$3 ")).ToArray()
                s.RemoveRange(i, c - i + 1)
                s.Insert(i, New Tok(TokKind.Other, "DATEDIFF(" & dates(1) & ", " & dates(0) & ")"))
            End If
        Next
    End Sub

    ' The CAST type for a T-SQL type name with its length, or Nothing when the tokens are no such type.
    Private Function CastType(ByVal arg As List(Of Tok)) As String
        arg.RemoveAll(Function(t) Not t.Significant)
        If arg.Count = 0 OrElse arg(0).Kind <> TokKind.Word OrElse (arg.Count > 1 AndAlso arg(1).Kind <> TokKind.Open) Then Return Nothing
        Dim size As String = Join(arg.Skip(1))
        If size.IndexOf("max", StringComparison.OrdinalIgnoreCase) >= 0 Then size = ""
        Select Case arg(0).Text.ToLowerInvariant()
            Case "char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname" : Return "CHAR" & size
            Case "int", "integer", "bigint", "smallint", "tinyint", "bit" : Return "SIGNED"
            Case "datetime", "smalldatetime", "datetime2", "datetimeoffset" : Return "DATETIME"
            Case "date", "time" : Return arg(0).Text.ToUpperInvariant()
            Case "decimal", "numeric" : Return "DECIMAL" & size
            Case "float", "real" : Return "DOUBLE"
            Case "money", "smallmoney" : Return "DECIMAL(19,4)"
            Case "binary", "varbinary", "image" : Return "BINARY" & size
            Case "uniqueidentifier" : Return "CHAR(36)"
        End Select
        Return Nothing
    End Function

    ' In a select list, name = expr, 'name' = expr and [name] = expr name the column: expr AS name
    ' (@var = expr assigns a variable and stays).
    Private Sub Aliases(ByVal s As List(Of Tok))
        For i As Integer = s.Count - 1 To 0 Step -1
            If Not s(i).Is_("SELECT") Then Continue For
            Dim d As Integer = s(i).Depth, j As Integer = Sig(s, i)
            While At(s, j, Function(t) t.Is_("DISTINCT", "ALL", "DISTINCTROW")) : j = Sig(s, j) : End While
            If At(s, j, Function(t) t.Is_("TOP")) Then
                j = Sig(s, j)
                If At(s, j, Function(t) t.Kind = TokKind.Open) Then j = CloseOf(s, j)
                j = Sig(s, j)
                If At(s, j, Function(t) t.Is_("PERCENT")) Then j = Sig(s, j)
                If At(s, j, Function(t) t.Is_("WITH")) Then j = Sig(s, Sig(s, j))
            End If
            Dim e As Integer = ListEndOf(s, j, d)
            Dim items As List(Of Integer()) = Parts(s, j, e, d)
            For x As Integer = items.Count - 1 To 0 Step -1
                Dim a As Integer = Sig(s, items(x)(0) - 1), b As Integer = Sig(s, a)
                If a >= items(x)(1) OrElse Not (s(a).IsName OrElse s(a).Kind = TokKind.Str) OrElse b >= items(x)(1) OrElse s(b).Text <> "=" Then Continue For
                s.Insert(Sig(s, items(x)(1), -1) + 1, New Tok(TokKind.Other, " AS " & s(a).Text))
                s.RemoveRange(a, Sig(s, b) - a)
            Next
        Next
    End Sub

    ' In a select list, a bare * after other items stands for every column of the FROM clause's tables, as
    ' t.* does for each of them in MariaDB (which takes a bare * only as the first item).
    Private Sub StarItem(ByVal s As List(Of Tok))
        For i As Integer = s.Count - 1 To 0 Step -1
            If Not s(i).Is_("SELECT") Then Continue For
            Dim d As Integer = s(i).Depth, e As Integer = ListEndOf(s, i + 1, d)
            If Not At(s, e, Function(t) t.Is_("FROM")) Then Continue For
            Dim stars As New List(Of Integer)
            For k As Integer = i + 1 To e - 1
                If s(k).Depth = d AndAlso s(k).Text = "*" AndAlso At(s, Sig(s, k, -1), Function(t) t.Kind = TokKind.Comma) AndAlso
                        (Sig(s, k) = e OrElse At(s, Sig(s, k), Function(t) t.Kind = TokKind.Comma)) Then stars.Add(k)
            Next
            If stars.Count = 0 Then Continue For
            Dim src As List(Of Tok) = Tokenize(Join(s.GetRange(e + 1, ListEndOf(s, e + 1, d) - e - 1)))
            Dim all As String = String.Join(", ", FromTables(src).Select(Function(t) t & ".*"))
            If all = "" Then Continue For
            For Each k As Integer In Enumerable.Reverse(stars)
                s(k) = New Tok(TokKind.Other, all)
            Next
        Next
    End Sub

    ' The index of the word or ";" that ends, at depth d, the clause that starts at i.
    Private Function ListEndOf(ByVal s As List(Of Tok), ByVal i As Integer, ByVal d As Integer) As Integer
        While i < s.Count AndAlso s(i).Depth >= d AndAlso Not (s(i).Depth = d AndAlso (s(i).Kind = TokKind.Semi OrElse s(i).Is_(ListEnd)))
            i += 1
        End While
        Return i
    End Function

    ' The name (or alias) of each table and derived table in a FROM clause, through joins in parentheses.
    Private Function FromTables(ByVal src As List(Of Tok)) As List(Of String)
        Dim names As New List(Of String), lists As New HashSet(Of Integer) From {0}, want As Boolean = True, i As Integer = Sig(src, -1)
        While i < src.Count
            Dim t As Tok = src(i)
            If t.Kind = TokKind.Open AndAlso At(src, Sig(src, i), Function(x) x.Is_("SELECT")) Then
                i = CloseOf(src, i)
                If want Then
                    Dim a As Integer = Sig(src, i)
                    If At(src, a, Function(x) x.Is_("AS")) Then a = Sig(src, a)
                    If At(src, a, Function(x) x.IsName AndAlso Not x.Is_(JoinWords)) Then names.Add(src(a).Text) : i = a
                    want = False
                End If
            ElseIf t.Kind = TokKind.Open Then
                If want Then lists.Add(t.Depth + 1)
            ElseIf t.Kind = TokKind.Close Then
                lists.Remove(t.Depth + 1)
            ElseIf want AndAlso t.IsName Then
                Dim e As Integer = NameEnd(src, i), a As Integer = Sig(src, e)
                If At(src, a, Function(x) x.Is_("AS")) Then a = Sig(src, a)
                If At(src, a, Function(x) x.IsName AndAlso Not x.Is_(JoinWords)) Then
                    names.Add(src(a).Text) : e = a
                Else
                    names.Add(Join(src.GetRange(i, e - i + 1)))
                End If
                i = e : want = False
            ElseIf t.Is_("JOIN") OrElse (t.Kind = TokKind.Comma AndAlso lists.Contains(t.Depth)) Then
                want = True
            End If
            i = Sig(src, i)
        End While
        Return names
    End Function

    ' DELETE [FROM] t FROM src ... deletes the rows of t that src joins: DELETE t FROM src ...
    Private Sub DeleteFrom(ByVal s As List(Of Tok))
        Dim i As Integer = Sig(s, -1)
        If Not At(s, i, Function(t) t.Is_("DELETE")) Then Return
        Dim f As Integer = Sig(s, i), n As Integer = Sig(s, f)
        If At(s, f, Function(t) t.Is_("FROM")) AndAlso At(s, n, Function(t) t.IsName) AndAlso At(s, Sig(s, NameEnd(s, n)), Function(t) t.Is_("FROM")) Then
            s.RemoveRange(f, n - f)
        End If
    End Sub

    ' UPDATE t SET ... FROM src [WHERE ...] updates t as src joins it: UPDATE src SET ... [WHERE ...], or
    ' UPDATE t, src where src does not name t; the SET columns are t's. The ? parameters keep their order: a statement
    ' with them in both SET and FROM stays as it is.
    Private Sub UpdateFrom(ByVal s As List(Of Tok))
        Dim i As Integer = Sig(s, -1), n As Integer = Sig(s, i)
        If Not At(s, i, Function(t) t.Is_("UPDATE")) OrElse Not At(s, n, Function(t) t.IsName) Then Return
        Dim ne As Integer = NameEnd(s, n), st As Integer = Sig(s, ne)
        If Not At(s, st, Function(t) t.Is_("SET")) Then Return
        Dim f As Integer = s.FindIndex(st, Function(t) t.Depth = 0 AndAlso t.Is_("FROM"))
        If f < 0 Then Return
        Dim w As Integer = s.FindIndex(f, Function(t) t.Depth = 0 AndAlso t.Is_("WHERE"))
        If w < 0 Then w = s.Count
        Dim target As String = Join(s.GetRange(n, ne - n + 1)), sets As List(Of Tok) = s.GetRange(st + 1, f - st - 1), src As List(Of Tok) = s.GetRange(f + 1, w - f - 1)
        If sets.Exists(Function(t) t.Kind = TokKind.Param) AndAlso src.Exists(Function(t) t.Kind = TokKind.Param) Then Return
        Dim tables As List(Of String()) = SourceTables(src), name As String = s(ne).Bare
        Dim inSrc As Boolean = tables.Exists(Function(t) Array.Exists(t, Function(x) name.Equals(x, StringComparison.OrdinalIgnoreCase)))
        If tables.Count > 1 OrElse Not inSrc Then
            For Each p As Integer() In Parts(sets, 0, sets.Count, 0)
                Dim a As Integer = Sig(sets, p(0) - 1)
                If a < p(1) AndAlso sets(a).IsName AndAlso At(sets, Sig(sets, a), Function(t) t.Text = "=") Then sets(a) = New Tok(TokKind.Other, target & "." & sets(a).Text)
            Next
        End If
        Dim rest As List(Of Tok) = s.GetRange(w, s.Count - w)
        s.Clear()
        s.Add(New Tok(TokKind.Other, "UPDATE " & If(inSrc, "", target & ", ") & Join(src).Trim() & " SET " & Join(sets).Trim() & " " & Join(rest)))
    End Sub

    ' The tables that a FROM clause names at its own level: {name} or {name, alias}.
    Private Function SourceTables(ByVal src As List(Of Tok)) As List(Of String())
        Dim tables As New List(Of String()), i As Integer = Sig(src, -1)
        While i < src.Count
            If src(i).Depth = 0 AndAlso src(i).IsName AndAlso Not src(i).Is_(JoinWords) Then
                Dim e As Integer = NameEnd(src, i), a As Integer = Sig(src, e)
                If At(src, a, Function(t) t.Is_("AS")) Then a = Sig(src, a)
                If At(src, a, Function(t) t.IsName AndAlso Not t.Is_(JoinWords)) Then
                    tables.Add({src(e).Bare, src(a).Bare}) : e = a
                Else
                    tables.Add({src(e).Bare})
                End If
                i = e
            End If
            ' on to the next table: after JOIN or a comma at this level
            i = src.FindIndex(i + 1, Function(t) t.Depth = 0 AndAlso (t.Kind = TokKind.Comma OrElse t.Is_("JOIN")))
            If i < 0 Then Exit While
            i = Sig(src, i)
        End While
        Return tables
    End Function

    ' After a UNION, ORDER BY names the result's columns: ORDER BY t.col is ORDER BY col.
    Private Sub UnionOrder(ByVal s As List(Of Tok))
        For i As Integer = s.Count - 1 To 0 Step -1
            If Not s(i).Is_("ORDER") Then Continue For
            Dim d As Integer = s(i).Depth, u As Integer = i
            While u >= 0 AndAlso s(u).Depth >= d AndAlso Not (s(u).Depth = d AndAlso s(u).Is_("UNION")) : u -= 1 : End While
            If u < 0 OrElse s(u).Depth < d Then Continue For
            Dim last As Integer = s.FindIndex(i, Function(t) t.Depth < d)
            For j As Integer = If(last < 0, s.Count, last) - 1 To i + 1 Step -1
                If s(j).Depth = d AndAlso s(j).IsName AndAlso j > 0 AndAlso s(j - 1).Kind = TokKind.Dot Then
                    Dim k As Integer = j - 1
                    While k > 0 AndAlso s(k).Kind = TokKind.Dot AndAlso s(k - 1).IsName : k -= 2 : End While
                    s.RemoveRange(k + 1, j - k - 1)
                    j = k + 1
                End If
            Next
        Next
    End Sub

    ' INSERT [INTO] t VALUES (...) without a column list, into a table with an identity column: the values are
    ' for the other columns, so their list is given.
    Private Sub InsertColumns(ByVal s As List(Of Tok))
        Dim i As Integer = Sig(s, -1)
        If Not At(s, i, Function(t) t.Is_("INSERT")) Then Return
        Dim n As Integer = Sig(s, i)
        If At(s, n, Function(t) t.Is_("INTO")) Then n = Sig(s, n)
        If Not At(s, n, Function(t) t.IsName) Then Return
        Dim e As Integer = NameEnd(s, n), v As Integer = Sig(s, e), o As Integer = Sig(s, v)
        Dim cols As List(Of String) = Nothing
        If Not At(s, v, Function(t) t.Is_("VALUES")) OrElse Not At(s, o, Function(t) t.Kind = TokKind.Open) OrElse
           Not Catalog.Identity.TryGetValue(s(e).Bare, cols) Then Return
        If Parts(s, o + 1, CloseOf(s, o), s(o).Depth + 1).Count = cols.Count Then
            s.Insert(e + 1, New Tok(TokKind.Other, " (" & String.Join(", ", cols.Select(Function(c) "`" & c & "`")) & ")"))
        End If
    End Sub

    ' A procedure called with fewer arguments than it declares takes its defaults for the rest: NULL here, which
    ' the procedure reads as its default.
    Private Sub CallDefaults(ByVal s As List(Of Tok))
        Dim i As Integer = s.FindIndex(Function(t) t.Is_("CALL")), n As Integer = Sig(s, i), count As Integer = 0
        If i < 0 OrElse Not At(s, n, Function(t) t.IsName) Then Return
        Dim e As Integer = NameEnd(s, n), o As Integer = Sig(s, e)
        If Not Catalog.Params.TryGetValue(s(e).Bare, count) Then Return
        Dim args As Integer = 0
        If At(s, o, Function(t) t.Kind = TokKind.Open) Then
            Dim c As Integer = CloseOf(s, o)
            If Sig(s, o) < c Then args = Parts(s, o + 1, c, s(o).Depth + 1).Count
            If args < count Then s.Insert(c, New Tok(TokKind.Other, If(args > 0, ", ", "") & String.Join(", ", Enumerable.Repeat("NULL", count - args))))
        ElseIf count > 0 Then
            s.Insert(e + 1, New Tok(TokKind.Other, "(" & String.Join(", ", Enumerable.Repeat("NULL", count)) & ")"))
        End If
    End Sub
End Module
