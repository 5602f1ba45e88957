' Part of the SQL Server stand-in (see Proxy.vb): T-SQL's lexer, as far as the rewrites need it. It cuts a statement
' into tokens (names, [bracketed] and "quoted" names, 'strings', numbers, @variables, operators, comments,
' parentheses with their depth); joined again, the tokens give the text back as it was.

Enum TokKind
    Space
    Comment
    Word
    Name ' [bracketed], "quoted" or `quoted`
    Str
    Num
    Var ' @x, @@x
    Param ' ?
    Op
    Open
    Close
    Comma
    Dot
    Semi
    Other
End Enum

Class Tok
    Public Kind As TokKind
    Public Text As String
    Public Depth As Integer ' parentheses around it; a parenthesis has the depth of what is outside it

    Sub New(ByVal k As TokKind, ByVal t As String)
        Kind = k : Text = t
    End Sub

    ' A word (keyword or plain name) among the given ones, in any case.
    Function Is_(ByVal ParamArray words() As String) As Boolean
        Return Kind = TokKind.Word AndAlso Array.Exists(words, Function(w) String.Equals(w, Text, StringComparison.OrdinalIgnoreCase))
    End Function

    ReadOnly Property Significant As Boolean
        Get
            Return Kind <> TokKind.Space AndAlso Kind <> TokKind.Comment
        End Get
    End Property

    ReadOnly Property IsName As Boolean
        Get
            Return Kind = TokKind.Word OrElse Kind = TokKind.Name
        End Get
    End Property

    ' The name without its brackets or quotes.
    ReadOnly Property Bare As String
        Get
            Return If(Kind = TokKind.Name, Text.Substring(1, Text.Length - 2), Text)
        End Get
    End Property
End Class

Module Lexer
    ' T-SQL's reserved keywords: bare, such a word is the keyword (a column so named is written [bracketed]).
    Public ReadOnly Keywords As New HashSet(Of String)(("ADD ALL ALTER AND ANY AS ASC AUTHORIZATION BACKUP BEGIN BETWEEN BREAK BROWSE BULK BY " &
        "CASCADE CASE CHECK CHECKPOINT CLOSE CLUSTERED COALESCE COLLATE COLUMN COMMIT COMPUTE CONSTRAINT CONTAINS CONTAINSTABLE " &
        "CONTINUE CONVERT CREATE CROSS CURRENT CURRENT_DATE CURRENT_TIME CURRENT_TIMESTAMP CURRENT_USER CURSOR DATABASE DBCC " &
        "DEALLOCATE DECLARE DEFAULT DELETE DENY DESC DISK DISTINCT DISTRIBUTED DOUBLE DROP DUMP ELSE END ERRLVL ESCAPE EXCEPT EXEC " &
        "EXECUTE EXISTS EXIT EXTERNAL FETCH FILE FILLFACTOR FOR FOREIGN FREETEXT FREETEXTTABLE FROM FULL FUNCTION GOTO GRANT GROUP " &
        "HAVING HOLDLOCK IDENTITY IDENTITY_INSERT IDENTITYCOL IF IN INDEX INNER INSERT INTERSECT INTO IS JOIN KEY KILL LEFT LIKE " &
        "LINENO LOAD MERGE NATIONAL NOCHECK NONCLUSTERED NOT NULL NULLIF OF OFF OFFSETS ON OPEN OPENDATASOURCE OPENQUERY OPENROWSET " &
        "OPENXML OPTION OR ORDER OUTER OVER PERCENT PIVOT PLAN PRECISION PRIMARY PRINT PROC PROCEDURE PUBLIC RAISERROR READ READTEXT " &
        "RECONFIGURE REFERENCES REPLICATION RESTORE RESTRICT RETURN REVERT REVOKE RIGHT ROLLBACK ROWCOUNT ROWGUIDCOL RULE SAVE SCHEMA " &
        "SECURITYAUDIT SELECT SESSION_USER SET SETUSER SHUTDOWN SOME STATISTICS SYSTEM_USER TABLE TABLESAMPLE TEXTSIZE THEN TO TOP " &
        "TRAN TRANSACTION TRIGGER TRUNCATE TRY_CONVERT TSEQUAL UNION UNIQUE UNPIVOT UPDATE UPDATETEXT USE USER VALUES VARYING VIEW " &
        "WAITFOR WHEN WHERE WHILE WITH WITHIN WRITETEXT").Split(" "c), StringComparer.OrdinalIgnoreCase)

    Function Tokenize(ByVal sql As String) As List(Of Tok)
        Dim toks As New List(Of Tok)
        Dim n As Integer = sql.Length, i As Integer = 0
        While i < n
            Dim c As Char = sql(i), j As Integer = i + 1, k As TokKind
            If Char.IsWhiteSpace(c) Then
                While j < n AndAlso Char.IsWhiteSpace(sql(j)) : j += 1 : End While
                k = TokKind.Space
            ElseIf c = "-"c AndAlso j < n AndAlso sql(j) = "-"c Then
                j = sql.IndexOf(vbLf, j) : j = If(j < 0, n, j)
                k = TokKind.Comment
            ElseIf c = "/"c AndAlso j < n AndAlso sql(j) = "*"c Then
                j = sql.IndexOf("*/", j + 1) : j = If(j < 0, n, j + 2)
                k = TokKind.Comment
            ElseIf "'""`[".IndexOf(c) >= 0 Then
                ' Up to the closing mark; a doubled closing mark stands for itself.
                Dim close As Char = If(c = "["c, "]"c, c)
                Do
                    j = sql.IndexOf(close, j)
                    If j < 0 Then j = n : Exit Do
                    j += 1
                    If j < n AndAlso sql(j) = close Then j += 1 Else Exit Do
                Loop
                k = If(c = "'"c, TokKind.Str, TokKind.Name)
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso j < n AndAlso Char.IsDigit(sql(j))) Then
                ' T-SQL's number: digits, a fraction, an exponent with digits, or 0x and hex digits; a letter after it
                ' starts the next token (=1WHERE is = 1 WHERE).
                If c = "0"c AndAlso j < n AndAlso (sql(j) = "x"c OrElse sql(j) = "X"c) Then
                    j += 1
                    While j < n AndAlso Uri.IsHexDigit(sql(j)) : j += 1 : End While
                Else
                    While j < n AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c) : j += 1 : End While
                    Dim e As Integer = j + 1
                    If e < n AndAlso (sql(e) = "+"c OrElse sql(e) = "-"c) Then e += 1
                    If j < n AndAlso (sql(j) = "e"c OrElse sql(j) = "E"c) AndAlso e < n AndAlso Char.IsDigit(sql(e)) Then
                        j = e
                        While j < n AndAlso Char.IsDigit(sql(j)) : j += 1 : End While
                    End If
                End If
                k = TokKind.Num
                ' Letters run on: a keyword starts the next token; other letters make the whole a name, as MariaDB
                ' reads it (32BitSupports).
                Dim w As Integer = j
                While w < n AndAlso (Char.IsLetterOrDigit(sql(w)) OrElse sql(w) = "_"c) : w += 1 : End While
                If w > j AndAlso Not Keywords.Contains(sql.Substring(j, w - j)) Then j = w : k = TokKind.Word
            ElseIf Char.IsLetter(c) OrElse "_#@".IndexOf(c) >= 0 Then
                While j < n AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse "_#@$".IndexOf(sql(j)) >= 0) : j += 1 : End While
                k = If(c = "@"c, TokKind.Var, TokKind.Word)
            Else
                Dim p As Integer = "(),.;?".IndexOf(c)
                k = If(p >= 0, {TokKind.Open, TokKind.Close, TokKind.Comma, TokKind.Dot, TokKind.Semi, TokKind.Param}(Math.Max(p, 0)), If("<>=!+-*/%&|^~".IndexOf(c) >= 0, TokKind.Op, TokKind.Other))
                If "<>!".IndexOf(c) >= 0 AndAlso j < n AndAlso "<>=".IndexOf(sql(j)) >= 0 Then j += 1
            End If
            toks.Add(New Tok(k, sql.Substring(i, j - i)))
            i = j
        End While
        Dim d As Integer = 0
        For Each t As Tok In toks
            If t.Kind = TokKind.Close Then d -= 1
            t.Depth = d
            If t.Kind = TokKind.Open Then d += 1
        Next
        Return toks
    End Function

    ' The text of the tokens; a word or number run into another (as a rule left them) gets a space between.
    Function Join(ByVal toks As IEnumerable(Of Tok)) As String
        Dim sb As New StringBuilder, prev As Tok = Nothing
        For Each t As Tok In toks
            If prev IsNot Nothing AndAlso Wordy(prev) AndAlso Wordy(t) Then sb.Append(" "c)
            sb.Append(t.Text)
            prev = t
        Next
        Return sb.ToString()
    End Function

    Private Function Wordy(ByVal t As Tok) As Boolean
        Return t.Kind = TokKind.Word OrElse t.Kind = TokKind.Num OrElse t.Kind = TokKind.Var
    End Function

    ' The index of the next (or previous, step -1) significant token from i, or -1 / toks.Count when there is none.
    Function Sig(ByVal toks As List(Of Tok), ByVal i As Integer, Optional ByVal stp As Integer = 1) As Integer
        i += stp
        While i >= 0 AndAlso i < toks.Count AndAlso Not toks(i).Significant : i += stp : End While
        Return i
    End Function

    ' Whether the significant token at i (from Sig) is there and satisfies the test.
    Function At(ByVal toks As List(Of Tok), ByVal i As Integer, ByVal test As Func(Of Tok, Boolean)) As Boolean
        Return i >= 0 AndAlso i < toks.Count AndAlso test(toks(i))
    End Function

    ' The index of the parenthesis that closes the one at i.
    Function CloseOf(ByVal toks As List(Of Tok), ByVal i As Integer) As Integer
        Dim j As Integer = i + 1
        While j < toks.Count AndAlso Not (toks(j).Kind = TokKind.Close AndAlso toks(j).Depth = toks(i).Depth) : j += 1 : End While
        Return j
    End Function

    ' The last token of the dotted name that starts at i (db.schema.table, t.col).
    Function NameEnd(ByVal toks As List(Of Tok), ByVal i As Integer) As Integer
        While i + 2 < toks.Count AndAlso toks(i + 1).Kind = TokKind.Dot AndAlso toks(i + 2).IsName : i += 2 : End While
        Return i
    End Function

    ' The (start, end) ranges of the comma-separated parts between from and before upTo at depth d.
    Function Parts(ByVal toks As List(Of Tok), ByVal from As Integer, ByVal upTo As Integer, ByVal d As Integer) As List(Of Integer())
        Dim list As New List(Of Integer()), st As Integer = from
        For k As Integer = from To upTo
            If k = upTo OrElse (toks(k).Kind = TokKind.Comma AndAlso toks(k).Depth = d) Then list.Add({st, k}) : st = k + 1
        Next
        Return list
    End Function
End Module
