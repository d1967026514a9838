' Stand-in for SQL Server: turns the T-SQL the program sends into SQLite statements (tokenizer-based rewriter).
Imports System.Text

Public Enum TokKind
    Word
    Ident
    Str
    Num
    Param
    Op
End Enum

Public Class Tok
    Public Kind As TokKind
    Public Text As String
    Public Sub New(k As TokKind, t As String)
        Kind = k : Text = t
    End Sub
    Public Function IsWord(ParamArray w() As String) As Boolean
        If Kind <> TokKind.Word Then Return False
        For Each s In w
            If String.Equals(Text, s, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
    Public Function IsOp(o As String) As Boolean
        Return Kind = TokKind.Op AndAlso Text = o
    End Function
    ' A name: a plain word or a bracketed/quoted identifier.
    Public ReadOnly Property IsName As Boolean
        Get
            Return Kind = TokKind.Ident OrElse (Kind = TokKind.Word AndAlso Not Translator.Reserved.Contains(Text))
        End Get
    End Property
End Class

Public Enum StmtKind
    Query
    NoOp
    UseDb
    FmtOnly
    BeginTran
    CommitTran
    RollbackTran
End Enum

Public Class Stmt
    Public Kind As StmtKind = StmtKind.Query
    Public Sql As String
    Public Toks As List(Of Tok)
    Public Arg As String
    Public Attach As New List(Of String)
    Public IsDdl As Boolean
End Class

Public Class Translator
    Public Shared ReadOnly Reserved As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "IN", "IS", "NULL", "AS", "ON", "JOIN", "LEFT", "RIGHT", "INNER", "OUTER",
        "GROUP", "ORDER", "BY", "HAVING", "UNION", "ALL", "DISTINCT", "TOP", "CASE", "WHEN", "THEN", "ELSE", "END", "LIKE",
        "BETWEEN", "INSERT", "INTO", "VALUES", "UPDATE", "SET", "DELETE", "CREATE", "TABLE", "DROP", "ALTER", "ADD", "EXISTS",
        "ASC", "DESC", "WITH", "CROSS", "FULL", "EXCEPT", "INTERSECT", "PRIMARY", "KEY", "CONSTRAINT", "DEFAULT", "UNIQUE",
        "USE", "EXEC", "EXECUTE", "GRANT", "COLLATE", "CONVERT", "CAST", "LIMIT"}
    Shared ReadOnly StmtStarts As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "USE", "SET", "GRANT", "REVOKE", "DENY", "EXEC",
        "EXECUTE", "TRUNCATE", "DECLARE", "PRINT", "BEGIN", "COMMIT", "ROLLBACK"}
    Shared ReadOnly StringFuncs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "tsql_left", "tsql_right", "substr", "rtrim", "ltrim", "upper", "lower", "tsql_str", "replace", "trim"}

    ' Current catalog, and a look-up of a column's declared T-SQL type by its name (Nothing when unknown).
    Public Catalog As String
    Public ColumnType As Func(Of String, String)

    Public Shared Function Tokenize(sql As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0, n = sql.Length
        While i < n
            Dim c = sql(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                While i < n AndAlso sql(i) <> vbLf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso sql(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder
                i += 1
                While i < n
                    If sql(i) = "'"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "'"c Then
                            sb.Append("'"c) : i += 2
                        Else
                            i += 1 : Exit While
                        End If
                    Else
                        sb.Append(sql(i)) : i += 1
                    End If
                End While
                r.Add(New Tok(TokKind.Str, sb.ToString))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, """"c)
                ' A bracketed name ends at the first "]", so the doubled "]]" that T-SQL accepts
                ' inside brackets is not understood.
                Dim e = sql.IndexOf(close, i + 1)
                If e < 0 Then e = n
                r.Add(New Tok(TokKind.Ident, sql.Substring(i + 1, e - i - 1)))
                i = e + 1
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1))) Then
                Dim s = i
                While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                If i < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(sql(i + 1)) OrElse sql(i + 1) = "-"c OrElse sql(i + 1) = "+"c) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(sql(i)) : i += 1 : End While
                End If
                r.Add(New Tok(TokKind.Num, sql.Substring(s, i - s)))
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                Dim s = i
                i += 1
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse sql(i) = "_"c OrElse sql(i) = "@"c OrElse sql(i) = "#"c OrElse sql(i) = "$"c) : i += 1 : End While
                Dim w = sql.Substring(s, i - s)
                r.Add(New Tok(If(w.StartsWith("@") AndAlso Not w.StartsWith("@@"), TokKind.Param, TokKind.Word), w))
            Else
                Dim two = If(i + 1 < n, sql.Substring(i, 2), "")
                If two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=" OrElse two = "||" OrElse two = "!<" OrElse two = "!>" Then
                    r.Add(New Tok(TokKind.Op, two)) : i += 2
                Else
                    r.Add(New Tok(TokKind.Op, c.ToString)) : i += 1
                End If
            End If
        End While
        Return r
    End Function

    ' Splits a batch into statements: at semicolons and at statement keywords outside parentheses.
    Public Shared Function Split(toks As List(Of Tok)) As List(Of List(Of Tok))
        Dim res As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        Dim updateNeedsSet = False, insertOpen = False
        For i = 0 To toks.Count - 1
            Dim t = toks(i)
            If t.IsOp(";") AndAlso depth = 0 Then
                If cur.Count > 0 Then res.Add(cur)
                cur = New List(Of Tok) : Continue For
            End If
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth -= 1
            If depth = 0 AndAlso t.Kind = TokKind.Word AndAlso StmtStarts.Contains(t.Text) AndAlso cur.Count > 0 Then
                Dim prev = cur(cur.Count - 1)
                Dim first = cur(0)
                Dim startNew = True
                If prev.IsWord("UNION", "ALL", "EXCEPT", "INTERSECT", "WITH", "NOT") OrElse prev.IsOp("(") Then startNew = False
                If prev.IsWord("ON", "FOR") AndAlso t.IsWord("DELETE", "UPDATE", "INSERT") Then startNew = False
                If t.IsWord("SET") AndAlso first.IsWord("UPDATE") AndAlso updateNeedsSet Then startNew = False
                If t.IsWord("SELECT") AndAlso first.IsWord("INSERT") AndAlso insertOpen Then startNew = False
                If t.IsWord("BEGIN", "COMMIT", "ROLLBACK") AndAlso first.IsWord("CREATE", "ALTER") Then startNew = False
                If t.IsWord("SET") AndAlso first.IsWord("SET") AndAlso cur.Count = 1 Then startNew = False
                If (t.IsWord("SELECT", "INSERT", "UPDATE", "DELETE", "ALTER", "EXEC", "EXECUTE") AndAlso first.IsWord("GRANT", "REVOKE", "DENY") AndAlso Not cur.Exists(Function(x) x.IsWord("TO", "FROM"))) Then startNew = False
                If t.IsWord("ALTER", "SELECT", "INSERT", "UPDATE", "DELETE") AndAlso cur.Count >= 1 AndAlso prev.Kind = TokKind.Op AndAlso prev.Text = "," AndAlso first.IsWord("GRANT", "REVOKE", "DENY") Then startNew = False
                If startNew Then
                    res.Add(cur) : cur = New List(Of Tok)
                End If
            End If
            If cur.Count = 0 Then
                updateNeedsSet = t.IsWord("UPDATE")
                insertOpen = t.IsWord("INSERT")
            Else
                If depth = 0 AndAlso t.IsWord("SET") Then updateNeedsSet = False
                If t.IsWord("VALUES", "SELECT") Then insertOpen = False
            End If
            cur.Add(t)
        Next
        If cur.Count > 0 Then res.Add(cur)
        Return res
    End Function

    Public Function Translate(sql As String) As List(Of Stmt)
        Dim res As New List(Of Stmt)
        For Each st In Split(Tokenize(sql))
            res.Add(TranslateOne(st))
        Next
        Return res
    End Function

    Private Shared Function Noop() As Stmt
        Return New Stmt With {.Kind = StmtKind.NoOp}
    End Function

    Private Function TranslateOne(t As List(Of Tok)) As Stmt
        Dim f = t(0)
        Dim w1 = If(t.Count > 1, t(1), New Tok(TokKind.Op, ""))
        If f.IsWord("USE") Then Return New Stmt With {.Kind = StmtKind.UseDb, .Arg = w1.Text}
        If f.IsWord("SET") Then
            If w1.IsWord("FMTONLY", "NO_BROWSETABLE") Then Return New Stmt With {.Kind = StmtKind.FmtOnly, .Arg = w1.Text.ToUpperInvariant & " " & If(t.Count > 2, t(2).Text.ToUpperInvariant, "OFF")}
            ' SET options other than FMTONLY and NO_BROWSETABLE, such as NOCOUNT, XACT_ABORT or
            ' IDENTITY_INSERT, have no effect here, unlike in SQL Server.
            Return Noop()
        End If
        ' PRINT sends no message, DECLARE creates no variable, and permission statements grant or
        ' deny nothing.
        If f.IsWord("GRANT", "REVOKE", "DENY", "PRINT", "DECLARE") Then Return Noop()
        ' Logins, users, roles and schemas are never created, altered or dropped.
        If f.IsWord("CREATE", "ALTER", "DROP") AndAlso w1.IsWord("LOGIN", "USER", "ROLE", "SCHEMA", "AUTHORIZATION") Then Return Noop()
        ' ALTER TABLE statements that add or toggle constraints, or that alter a column, do
        ' nothing, so constraints and column types stay as they were.
        If f.IsWord("ALTER") AndAlso w1.IsWord("TABLE") AndAlso t.Exists(Function(x) x.IsWord("CONSTRAINT", "CHECK", "NOCHECK")) Then Return Noop()
        If f.IsWord("ALTER") AndAlso w1.IsWord("TABLE") AndAlso t.Count > 4 AndAlso t(3).IsWord("ALTER") Then Return Noop()
        If f.IsWord("CREATE") AndAlso t.Exists(Function(x) x.IsWord("INDEX")) Then
            ' Clustering is dropped and everything after the last closing parenthesis, such as
            ' WITH options or a filegroup, is cut off.
            Dim ix = t.Where(Function(x) Not x.IsWord("CLUSTERED", "NONCLUSTERED")).ToList
            Dim close = ix.FindLastIndex(Function(x) x.IsOp(")"))
            If close > 0 Then ix = ix.GetRange(0, close + 1)
            Return New Stmt With {.Sql = Render(ix), .Toks = ix, .IsDdl = True}
        End If
        If f.IsWord("EXEC", "EXECUTE") Then
            ' Procedures starting with sp_ run nothing, and any other procedure name fails with
            ' error 2812, whereas SQL Server would run it.
            If w1.Text.StartsWith("sp_", StringComparison.OrdinalIgnoreCase) Then Return Noop()
            Throw New SqlError(2812, String.Format("Could not find stored procedure '{0}'.", w1.Text))
        End If
        If f.IsWord("BEGIN") AndAlso w1.IsWord("TRAN", "TRANSACTION") Then Return New Stmt With {.Kind = StmtKind.BeginTran}
        If f.IsWord("COMMIT") Then Return New Stmt With {.Kind = StmtKind.CommitTran}
        ' Any name after ROLLBACK is ignored, so rolling back to a savepoint ends the whole
        ' transaction here, unlike SQL Server.
        If f.IsWord("ROLLBACK") Then Return New Stmt With {.Kind = StmtKind.RollbackTran}
        If f.IsWord("TRUNCATE") Then
            ' TRUNCATE becomes DELETE, so identity values keep counting rather than restarting at
            ' the seed as they do after TRUNCATE in SQL Server.
            t = New List(Of Tok) From {New Tok(TokKind.Word, "DELETE"), New Tok(TokKind.Word, "FROM")}.Concat(t.Skip(2)).ToList
        End If

        Dim st As New Stmt
        t = RewriteNames(t, st)
        t = RemoveHints(t)
        If f.IsWord("CREATE") AndAlso w1.IsWord("TABLE") Then
            t = RewriteCreate(t) : st.IsDdl = True
        ElseIf f.IsWord("ALTER") AndAlso w1.IsWord("TABLE") Then
            t = RewriteAlter(t) : st.IsDdl = True
        ElseIf f.IsWord("DROP", "CREATE") Then
            st.IsDdl = True
        End If
        If f.IsWord("INSERT") AndAlso Not w1.IsWord("INTO") Then t.Insert(1, New Tok(TokKind.Word, "INTO"))
        If f.IsWord("DELETE") AndAlso Not w1.IsWord("FROM") Then t.Insert(1, New Tok(TokKind.Word, "FROM"))
        t = RewriteFunctions(t)
        t = RewriteTop(t)
        t = RewriteConcat(t)
        st.Toks = t
        st.Sql = Render(t)
        Return st
    End Function

    ' db..table, [db].[schema].table and dbo.table: other catalogs are attached under their own name.
    Private Function RewriteNames(t As List(Of Tok), st As Stmt) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0
        While i < t.Count
            Dim a = t(i)
            If a.IsName AndAlso i + 3 < t.Count AndAlso t(i + 1).IsOp(".") AndAlso t(i + 2).IsOp(".") AndAlso t(i + 3).IsName Then
                AddQualified(r, a.Text, t(i + 3), st) : i += 4 : Continue While
            End If
            If a.IsName AndAlso i + 4 < t.Count AndAlso t(i + 1).IsOp(".") AndAlso t(i + 2).IsName AndAlso t(i + 3).IsOp(".") AndAlso t(i + 4).IsName _
                AndAlso Not (i + 5 < t.Count AndAlso t(i + 5).IsOp(".")) AndAlso (i = 0 OrElse Not t(i - 1).IsOp(".")) Then
                ' The schema part of a three-part name is dropped, so same-named tables in
                ' different schemas are not told apart.
                AddQualified(r, a.Text, t(i + 4), st) : i += 5 : Continue While
            End If
            If a.IsName AndAlso String.Equals(a.Text, "dbo", StringComparison.OrdinalIgnoreCase) AndAlso i + 2 < t.Count AndAlso t(i + 1).IsOp(".") AndAlso t(i + 2).IsName Then
                i += 2 : Continue While
            End If
            r.Add(a) : i += 1
        End While
        Return r
    End Function

    Private Sub AddQualified(r As List(Of Tok), db As String, table As Tok, st As Stmt)
        If Not String.Equals(db, Catalog, StringComparison.OrdinalIgnoreCase) Then
            If Not st.Attach.Contains(db, StringComparer.OrdinalIgnoreCase) Then st.Attach.Add(db)
            r.Add(New Tok(TokKind.Ident, db))
            r.Add(New Tok(TokKind.Op, "."))
        End If
        r.Add(table)
    End Sub

    ' WITH (NOLOCK) and bare (NOLOCK) table hints.
    Shared ReadOnly Hints As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"NOLOCK", "READUNCOMMITTED", "ROWLOCK", "UPDLOCK", "HOLDLOCK", "READPAST", "TABLOCK", "TABLOCKX", "PAGLOCK", "XLOCK", "NOWAIT"}
    ''' <summary>
    ''' Locking hints are removed and have no locking effect here.
    ''' </summary>
    Private Shared Function RemoveHints(t As List(Of Tok)) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0
        While i < t.Count
            If t(i).IsOp("(") Then
                Dim j = i + 1
                While j < t.Count AndAlso (t(j).IsOp(",") OrElse (t(j).Kind = TokKind.Word AndAlso Hints.Contains(t(j).Text))) : j += 1 : End While
                If j > i + 1 AndAlso j < t.Count AndAlso t(j).IsOp(")") Then
                    If r.Count > 0 AndAlso r(r.Count - 1).IsWord("WITH") Then r.RemoveAt(r.Count - 1)
                    i = j + 1 : Continue While
                End If
            End If
            r.Add(t(i)) : i += 1
        End While
        Return r
    End Function

    Private Shared Function FindClose(t As List(Of Tok), open As Integer) As Integer
        Dim d = 0
        For j = open To t.Count - 1
            If t(j).IsOp("(") Then d += 1
            If t(j).IsOp(")") Then
                d -= 1
                If d = 0 Then Return j
            End If
        Next
        Return t.Count - 1
    End Function

    Private Shared Function W(s As String) As Tok
        Return New Tok(TokKind.Word, s)
    End Function
    Private Shared Function O(s As String) As Tok
        Return New Tok(TokKind.Op, s)
    End Function

    Shared ReadOnly FuncMap As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"ISNULL", "ifnull"}, {"LEN", "tsql_len"}, {"LEFT", "tsql_left"}, {"RIGHT", "tsql_right"}, {"SUBSTRING", "substr"},
        {"GETDATE", "tsql_getdate"}, {"SUM", "tsql_sum"}, {"NEWID", "tsql_newid"}, {"SCOPE_IDENTITY", "last_insert_rowid"}, {"DATALENGTH", "length"}}

    Private Function RewriteFunctions(t As List(Of Tok)) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0
        While i < t.Count
            Dim a = t(i)
            Dim isCall = a.Kind = TokKind.Word AndAlso i + 1 < t.Count AndAlso t(i + 1).IsOp("(")
            If a.IsWord("@@IDENTITY") Then
                r.Add(W("last_insert_rowid")) : r.Add(O("(")) : r.Add(O(")")) : i += 1 : Continue While
            End If
            If isCall AndAlso a.IsWord("CONVERT") Then
                ' CONVERT(type, expr[, style]) -> tsql_convert('type', expr[, style][, 'source type'])
                Dim close = FindClose(t, i + 1)
                Dim j = i + 2
                Dim typ As New StringBuilder
                While j < close AndAlso Not t(j).IsOp(",")
                    typ.Append(t(j).Text) : j += 1
                End While
                Dim inner = RewriteFunctions(t.GetRange(j + 1, close - j - 1))
                r.Add(W("tsql_convert")) : r.Add(O("(")) : r.Add(New Tok(TokKind.Str, typ.ToString))
                r.Add(O(",")) : r.AddRange(inner)
                Dim ct As String = Nothing
                If inner.Count >= 1 AndAlso inner(0).IsName AndAlso ColumnType IsNot Nothing Then
                    Dim nm = inner(0).Text
                    If inner.Count >= 3 AndAlso inner(1).IsOp(".") Then nm = inner(2).Text
                    ct = ColumnType(nm)
                End If
                Dim dd = 0, topCommas = 0
                For Each x In inner
                    If x.IsOp("(") Then dd += 1
                    If x.IsOp(")") Then dd -= 1
                    If dd = 0 AndAlso x.IsOp(",") Then topCommas += 1
                Next
                If topCommas = 0 Then
                    r.Add(O(",")) : r.Add(W("NULL"))
                End If
                r.Add(O(",")) : r.Add(If(ct Is Nothing, W("NULL"), New Tok(TokKind.Str, ct)))
                r.Add(O(")"))
                i = close + 1 : Continue While
            End If
            If isCall AndAlso a.IsWord("CAST") Then
                Dim close = FindClose(t, i + 1)
                Dim asAt = close
                Dim d = 0
                For j = i + 2 To close - 1
                    If t(j).IsOp("(") Then d += 1
                    If t(j).IsOp(")") Then d -= 1
                    If d = 0 AndAlso t(j).IsWord("AS") Then asAt = j
                Next
                Dim typ = String.Concat(t.GetRange(asAt + 1, close - asAt - 1).Select(Function(x) x.Text))
                r.Add(W("tsql_convert")) : r.Add(O("(")) : r.Add(New Tok(TokKind.Str, typ)) : r.Add(O(","))
                r.AddRange(RewriteFunctions(t.GetRange(i + 2, asAt - i - 2)))
                r.Add(O(",")) : r.Add(W("NULL")) : r.Add(O(",")) : r.Add(W("NULL")) : r.Add(O(")"))
                i = close + 1 : Continue While
            End If
            If isCall AndAlso a.IsWord("DATEPART", "DATENAME") Then
                ' DATENAME and DATEPART both become tsql_datepart and lose their own name, so the
                ' called function cannot tell which of the two was written; in SQL Server,
                ' DATENAME returns a string.
                r.Add(W("tsql_datepart")) : r.Add(O("(")) : r.Add(New Tok(TokKind.Str, t(i + 2).Text))
                i += 3 : Continue While
            End If
            If isCall AndAlso a.IsWord("YEAR", "MONTH", "DAY") Then
                r.Add(W("tsql_datepart")) : r.Add(O("(")) : r.Add(New Tok(TokKind.Str, a.Text)) : r.Add(O(","))
                i += 2 : Continue While
            End If
            If isCall AndAlso a.IsWord("CHARINDEX") Then
                r.Add(W("tsql_charindex")) : i += 1 : Continue While
            End If
            If isCall AndAlso FuncMap.ContainsKey(a.Text) Then
                r.Add(W(FuncMap(a.Text))) : i += 1 : Continue While
            End If
            r.Add(a) : i += 1
        End While
        Return r
    End Function

    ' SELECT TOP n ... -> SELECT ... LIMIT n at the end of the same query level.
    Private Shared Function RewriteTop(t As List(Of Tok)) As List(Of Tok)
        For i = 0 To t.Count - 2
            If t(i).IsWord("TOP") AndAlso i > 0 AndAlso (t(i - 1).IsWord("SELECT", "DISTINCT")) Then
                Dim cnt As New List(Of Tok)
                Dim j = i + 1
                If t(j).IsOp("(") Then
                    Dim c = FindClose(t, j)
                    cnt = t.GetRange(j + 1, c - j - 1) : j = c + 1
                Else
                    cnt.Add(t(j)) : j += 1
                End If
                ' PERCENT is skipped and n is used as a row count, while SQL Server returns n
                ' percent of the rows.
                If j < t.Count AndAlso t(j).IsWord("PERCENT") Then j += 1
                ' end of this level: the first unmatched ")" after the TOP, or the end
                Dim d = 0, e = t.Count
                For k = j To t.Count - 1
                    If t(k).IsOp("(") Then d += 1
                    If t(k).IsOp(")") Then
                        If d = 0 Then e = k : Exit For
                        d -= 1
                    End If
                Next
                Dim r As New List(Of Tok)(t.GetRange(0, i))
                r.AddRange(t.GetRange(j, e - j))
                r.Add(W("LIMIT")) : r.AddRange(cnt)
                r.AddRange(t.GetRange(e, t.Count - e))
                Return RewriteTop(r)
            End If
        Next
        Return t
    End Function

    ' + between strings -> ||
    Private Shared Function RewriteConcat(t As List(Of Tok)) As List(Of Tok)
        For i = 1 To t.Count - 2
            ' The "+" is rewritten only when one side is recognizably a string. Two string columns
            ' joined by "+" keep "+", which SQLite treats as numeric addition rather than
            ' concatenation.
            If t(i).IsOp("+") AndAlso (IsStringEnd(t, i - 1) OrElse IsStringStart(t, i + 1)) Then t(i) = O("||")
        Next
        Return t
    End Function

    Private Shared Function IsStringStart(t As List(Of Tok), i As Integer) As Boolean
        If t(i).Kind = TokKind.Str Then Return True
        If t(i).Kind = TokKind.Word AndAlso StringFuncs.Contains(t(i).Text) Then Return True
        If t(i).IsWord("tsql_convert") AndAlso i + 2 < t.Count Then Return IsCharType(t(i + 2).Text)
        Return False
    End Function

    Private Shared Function IsStringEnd(t As List(Of Tok), i As Integer) As Boolean
        If t(i).Kind = TokKind.Str Then Return True
        If t(i).IsOp(")") Then
            Dim d = 0
            For k = i To 0 Step -1
                If t(k).IsOp(")") Then d += 1
                If t(k).IsOp("(") Then
                    d -= 1
                    If d = 0 Then Return k > 0 AndAlso IsStringStart(t, k - 1)
                End If
            Next
        End If
        Return False
    End Function

    Public Shared Function IsCharType(typ As String) As Boolean
        Dim s = typ.ToLowerInvariant
        Return s.Contains("char") OrElse s.Contains("text")
    End Function

    ' CREATE TABLE: T-SQL types become "t_<type>" (the declared type is kept for the result metadata and SQLite's
    ' affinity still follows it), an IDENTITY column becomes the rowid, text columns compare without case.
    Private Shared Function RewriteCreate(t As List(Of Tok)) As List(Of Tok)
        Dim open = t.FindIndex(Function(x) x.IsOp("("))
        If open < 0 Then Return t
        Dim close = FindClose(t, open)
        ' split the definitions at depth-1 commas; a constraint with no comma before it starts a new one
        Dim defs As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim d = 0
        For k = open + 1 To close - 1
            Dim x = t(k)
            If x.IsOp("(") Then d += 1
            If x.IsOp(")") Then d -= 1
            If d = 0 AndAlso x.IsOp(",") Then
                defs.Add(cur) : cur = New List(Of Tok) : Continue For
            End If
            Dim startsPk = x.IsWord("PRIMARY", "UNIQUE") AndAlso k + 2 < close AndAlso (t(k + 2).IsOp("(") OrElse (k + 3 < close AndAlso t(k + 3).IsOp("(") AndAlso t(k + 2).IsWord("CLUSTERED", "NONCLUSTERED")))
            If d = 0 AndAlso cur.Count > 0 AndAlso (x.IsWord("CONSTRAINT") OrElse startsPk) Then
                Dim isTableConstraint = x.IsWord("CONSTRAINT") AndAlso k + 3 < close AndAlso (t(k + 3).IsOp("(") OrElse (t(k + 2).IsWord("PRIMARY", "UNIQUE", "FOREIGN", "CHECK") AndAlso t.Skip(k + 2).Take(4).Any(Function(y) y.IsOp("("))))
                If x.IsWord("PRIMARY", "UNIQUE") OrElse (isTableConstraint AndAlso Not t(k + 2).IsWord("DEFAULT")) Then
                    defs.Add(cur) : cur = New List(Of Tok)
                End If
            End If
            cur.Add(x)
        Next
        If cur.Count > 0 Then defs.Add(cur)
        Dim hasIdentity = defs.Exists(Function(df) df.Exists(Function(x) x.IsWord("IDENTITY")))
        Dim outDefs As New List(Of List(Of Tok))
        For Each df In defs
            Dim isConstraint = df(0).IsWord("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK")
            Dim o As New List(Of Tok)
            If isConstraint Then
                For Each x In df
                    If x.IsWord("CLUSTERED", "NONCLUSTERED") Then Continue For
                    o.Add(x)
                Next
                If hasIdentity Then
                    Dim p = o.FindIndex(Function(x) x.IsWord("PRIMARY"))
                    If p >= 0 AndAlso p + 1 < o.Count AndAlso o(p + 1).IsWord("KEY") Then
                        ' When an identity column exists, a declared primary key becomes UNIQUE,
                        ' since the identity column takes the role of the rowid key.
                        o.RemoveAt(p + 1) : o(p) = W("UNIQUE")
                    End If
                End If
                Dim wi = o.FindIndex(Function(x) x.IsWord("WITH", "ON"))
                If wi > 0 Then o = o.GetRange(0, wi)
                outDefs.Add(o) : Continue For
            End If
            o.Add(df(0))
            ' the type: a word (maybe bracketed) with an optional (n[,m])
            Dim j = 1
            Dim typ = ""
            If j < df.Count AndAlso df(j).IsName Then
                typ = df(j).Text.ToLowerInvariant : j += 1
                If j < df.Count AndAlso df(j).IsOp("(") Then
                    Dim c = FindClose(df, j)
                    typ &= "(" & String.Concat(df.GetRange(j + 1, c - j - 1).Select(Function(x) x.Text)).ToLowerInvariant & ")"
                    j = c + 1
                End If
            End If
            Dim isIdentity = df.Exists(Function(x) x.IsWord("IDENTITY"))
            If isIdentity Then
                ' The seed and increment of IDENTITY(...) are dropped, so numbering follows
                ' SQLite's AUTOINCREMENT.
                o.Add(W("INTEGER")) : o.Add(W("PRIMARY")) : o.Add(W("KEY")) : o.Add(W("AUTOINCREMENT"))
            ElseIf typ <> "" Then
                ' SQLite does not enforce the length in t_<type>(n), so values that are too long
                ' are stored instead of failing with a truncation error as in SQL Server.
                o.Add(New Tok(TokKind.Ident, "t_" & typ))
                ' NOCASE ignores case only for ASCII letters, and a declared COLLATE is skipped
                ' below, so case-sensitive or accent-aware SQL Server collations are not kept.
                If IsCharType(typ) OrElse typ = "uniqueidentifier" Then o.Add(W("COLLATE")) : o.Add(W("NOCASE"))
            End If
            While j < df.Count
                Dim x = df(j)
                If x.IsWord("IDENTITY") Then
                    j += 1
                    If j < df.Count AndAlso df(j).IsOp("(") Then j = FindClose(df, j) + 1
                    Continue While
                End If
                If x.IsWord("COLLATE") Then
                    j += 2 : Continue While
                End If
                If x.IsWord("CLUSTERED", "NONCLUSTERED", "ROWGUIDCOL") OrElse (isIdentity AndAlso x.IsWord("PRIMARY", "KEY")) Then
                    j += 1 : Continue While
                End If
                If x.IsWord("CONSTRAINT") AndAlso j + 2 < df.Count AndAlso df(j + 2).IsWord("DEFAULT") Then
                    j += 2 : Continue While
                End If
                If x.IsWord("DEFAULT") AndAlso j + 1 < df.Count AndAlso Not df(j + 1).IsOp("(") AndAlso df(j + 1).Kind = TokKind.Word AndAlso j + 2 < df.Count AndAlso df(j + 2).IsOp("(") Then
                    ' DEFAULT func() -> DEFAULT (func())
                    Dim c = FindClose(df, j + 2)
                    o.Add(x) : o.Add(O("(")) : o.AddRange(df.GetRange(j + 1, c - j)) : o.Add(O(")"))
                    j = c + 1 : Continue While
                End If
                o.Add(x) : j += 1
            End While
            outDefs.Add(o)
        Next
        Dim r As New List(Of Tok)(t.GetRange(0, open + 1))
        For k = 0 To outDefs.Count - 1
            If k > 0 Then r.Add(O(","))
            r.AddRange(outDefs(k))
        Next
        r.Add(O(")"))
        Return RewriteFunctionsShared(r)
    End Function

    Private Shared Function RewriteFunctionsShared(t As List(Of Tok)) As List(Of Tok)
        Return New Translator().RewriteFunctions(t)
    End Function

    ' ALTER TABLE t ADD a type, b type -> one ADD COLUMN each (the statement text holds them joined by ";").
    Private Shared Function RewriteAlter(t As List(Of Tok)) As List(Of Tok)
        Dim addAt = t.FindIndex(Function(x) x.IsWord("ADD"))
        If addAt < 0 OrElse (addAt + 1 < t.Count AndAlso t(addAt + 1).IsWord("CONSTRAINT", "PRIMARY")) Then Return t
        Dim head = t.GetRange(0, addAt)
        Dim fake As New List(Of Tok) From {W("CREATE"), W("TABLE"), W("x"), O("(")}
        Dim start = addAt + 1
        If t(start).IsWord("COLUMN") Then start += 1
        fake.AddRange(t.GetRange(start, t.Count - start))
        fake.Add(O(")"))
        Dim created = RewriteCreate(fake)
        Dim defs = created.GetRange(4, created.Count - 5)
        Dim r As New List(Of Tok)
        Dim d = 0
        r.AddRange(head) : r.Add(W("ADD")) : r.Add(W("COLUMN"))
        For Each x In defs
            If x.IsOp("(") Then d += 1
            If x.IsOp(")") Then d -= 1
            If d = 0 AndAlso x.IsOp(",") Then
                r.Add(O(";")) : r.AddRange(head) : r.Add(W("ADD")) : r.Add(W("COLUMN"))
            Else
                r.Add(x)
            End If
        Next
        Return r
    End Function

    Public Shared Function Render(t As List(Of Tok)) As String
        Dim sb As New StringBuilder
        For k = 0 To t.Count - 1
            Dim x = t(k)
            If k > 0 AndAlso Not x.IsOp(".") AndAlso Not t(k - 1).IsOp(".") AndAlso Not (x.IsOp("(") AndAlso t(k - 1).Kind = TokKind.Word) Then sb.Append(" "c)
            Select Case x.Kind
                Case TokKind.Str : sb.Append("'").Append(x.Text.Replace("'", "''")).Append("'")
                Case TokKind.Ident : sb.Append("""").Append(x.Text.Replace("""", """""")).Append("""")
                Case TokKind.Param : sb.Append(x.Text.ToLowerInvariant)
                Case Else
                    If x.Kind = TokKind.Word AndAlso x.Text.StartsWith("#") Then
                        sb.Append("""").Append(x.Text).Append("""")
                    Else
                        sb.Append(x.Text)
                    End If
            End Select
        Next
        Return sb.ToString
    End Function
End Class

Public Class SqlError
    Inherits Exception
    Public Number As Integer
    Public Cls As Byte
    Public Sub New(number As Integer, msg As String, Optional cls As Byte = 16)
        MyBase.New(msg)
        Me.Number = number : Me.Cls = cls
    End Sub
End Class
