' Stand-in for SQL Server: one session's catalogs in SQLite files, statement execution and result column types.
Imports System.Globalization
Imports System.IO
Imports Mono.Data.Sqlite

Public Enum ColKind
    Int
    BigInt
    SmallInt
    TinyInt
    Bit
    Dec
    Flt
    DT
    Guid
    NStr
    Bin
End Enum

Public Class ColType
    Public Kind As ColKind = ColKind.NStr
    Public Len As Integer = 4000 ' characters for NStr, bytes for Bin; -1 = max
    Public Prec As Byte = 38
    Public Scale As Byte
    Public Identity As Boolean
    Public Key As Boolean

    ' A T-SQL type text such as "int", "nvarchar(50)", "decimal(18,2)"; Nothing when not a known type.
    Public Shared Function Parse(typ As String) As ColType
        If typ Is Nothing Then Return Nothing
        Dim s = typ.Trim.ToLowerInvariant.Replace(" ", "")
        ' A bare integer is marked as an identity column here, while in SQL Server integer is only
        ' a synonym for int and carries no identity.
        If s = "integer" Then Return New ColType With {.Kind = ColKind.Int, .Identity = True}
        If s.StartsWith("t_") Then s = s.Substring(2)
        Dim args As String() = {}
        Dim p = s.IndexOf("("c)
        If p > 0 Then
            args = s.Substring(p + 1).TrimEnd(")"c).Split(","c)
            s = s.Substring(0, p)
        End If
        Dim c As New ColType
        Select Case s
            Case "int", "integer" : c.Kind = ColKind.Int
            Case "bigint" : c.Kind = ColKind.BigInt
            Case "smallint" : c.Kind = ColKind.SmallInt
            Case "tinyint" : c.Kind = ColKind.TinyInt
            Case "bit" : c.Kind = ColKind.Bit
            Case "decimal", "numeric", "money", "smallmoney"
                c.Kind = ColKind.Dec
                ' money and smallmoney both become decimal with precision 19 and scale 4 here; SQL
                ' Server keeps them as their own types, and smallmoney there has precision 10.
                c.Prec = If(s.EndsWith("money"), CByte(19), CByte(18))
                c.Scale = If(s.EndsWith("money"), CByte(4), CByte(0))
                ' A precision above 38 is cut to 38, and on the next line a scale above the
                ' precision is cut to it, where SQL Server rejects such a declaration with an
                ' error.
                If args.Length > 0 Then c.Prec = CByte(Math.Min(38, CInt(Val(args(0)))))
                If args.Length > 1 Then c.Scale = CByte(Math.Min(c.Prec, CInt(Val(args(1)))))
            Case "float", "real", "double" : c.Kind = ColKind.Flt
            Case "datetime", "smalldatetime", "date", "datetime2", "time" : c.Kind = ColKind.DT
            Case "uniqueidentifier" : c.Kind = ColKind.Guid
            Case "nvarchar", "varchar", "nchar", "char", "sysname", "character"
                c.Kind = ColKind.NStr
                ' varchar and char get the Unicode kind here, unlike SQL Server; varchar(5000)
                ' becomes max on the next line, where SQL Server keeps a varchar length up to
                ' 8000.
                c.Len = If(s = "sysname", 128, If(args.Length = 0, If(s.EndsWith("char"), 1, 4000), If(args(0) = "max", -1, CInt(Val(args(0))))))
                If c.Len > 4000 Then c.Len = -1
            Case "text", "ntext", "xml" : c.Kind = ColKind.NStr : c.Len = -1
            Case "varbinary", "binary", "image", "timestamp", "rowversion"
                c.Kind = ColKind.Bin
                c.Len = If(s = "image", -1, If(s = "timestamp" OrElse s = "rowversion", 8, If(args.Length = 0, 1, If(args(0) = "max", -1, CInt(Val(args(0)))))))
                ' A binary or varbinary length above 8000 becomes max here; SQL Server rejects
                ' such a length.
                If c.Len > 8000 Then c.Len = -1
            Case Else : Return Nothing
        End Select
        Return c
    End Function

    Public Shared Function OfKind(k As ColKind) As ColType
        Return New ColType With {.Kind = k}
    End Function
End Class

Public Class ResultColumn
    Public Name As String
    Public Type As ColType
    ' browse mode (key information): 1-based index into ResultSet.Tables, 0 for an expression
    Public Table As Integer
    Public BaseName As String
End Class

Public Class ResultSet
    Public Columns As New List(Of ResultColumn)
    Public Tables As New List(Of String)
    Public Browse As Boolean
    Public Rows As New List(Of Object())
End Class

' What one statement gives back: a result set (Columns not Nothing) or a row count.
Public Class StmtResult
    Public Result As ResultSet
    Public RowCount As Long = -1
    Public NewDatabase As String
    Public Err As SqlError
End Class

Public Class Session
    Implements IDisposable

    Public Shared DataDir As String = "data"
    Shared ReadOnly SchemaLock As New Object
    Shared SchemaVersion As Integer
    Shared ReadOnly Schemas As New Dictionary(Of String, Schema)(StringComparer.OrdinalIgnoreCase)

    Public Catalog As String
    Public LoginCatalog As String
    Public InTran As Boolean
    Public FmtOnly As Boolean
    Public NoBrowse As Boolean
    Dim conn As SqliteConnection
    ReadOnly attached As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Class Schema
        Public Version As Integer = -1
        Public Tables As New Dictionary(Of String, Dictionary(Of String, ColType))(StringComparer.OrdinalIgnoreCase)
        Public Columns As New Dictionary(Of String, ColType)(StringComparer.OrdinalIgnoreCase)
    End Class

    Public Shared Function FileOf(db As String) As String
        If String.IsNullOrWhiteSpace(db) OrElse db.Length > 128 OrElse db.IndexOfAny("/\:*?""<>|".ToCharArray) >= 0 OrElse db.StartsWith(".") Then
            Throw New SqlError(4060, String.Format("Cannot open database ""{0}"" requested by the login. The login failed.", db), 11)
        End If
        Return Path.Combine(DataDir, db.ToUpperInvariant & ".db")
    End Function

    Public Sub Open(db As String)
        Dim file = FileOf(db)
        Dim c As SqliteConnection = Nothing
        Try
            Directory.CreateDirectory(DataDir)
            c = New SqliteConnection("Data Source=" & file & ";Version=3;Journal Mode=WAL;")
            c.Open()
            ' A locked database is waited on for up to 15000 ms and then fails, which MapError
            ' reports as 1222; SQL Server by default waits with no limit unless LOCK_TIMEOUT is
            ' set.
            Exec(c, "PRAGMA busy_timeout=15000")
            ' Every view and trigger has rootpage 0 in SQLite, so ids repeat here, while SQL
            ' Server gives each object its own id; indexes and triggers get type K, which SQL
            ' Server uses for key constraints.
            Exec(c, "CREATE TEMP VIEW sysobjects AS SELECT name, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'K' END AS xtype, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'K' END AS type, rootpage AS id, 1 AS uid FROM main.sqlite_master WHERE name NOT LIKE 'sqlite%'")
            Exec(c, "CREATE TEMP VIEW sysusers AS SELECT 'dbo' AS name, 1 AS uid UNION ALL SELECT 'guest', 2")
        Catch ex As SqlError
            Throw
        Catch ex As Exception
            Console.Error.WriteLine("catalog {0}: {1}", db, ex.Message)
            If c IsNot Nothing Then c.Dispose()
            Throw New SqlError(4060, String.Format("Cannot open database ""{0}"" requested by the login. The login failed.", db), 11)
        End Try
        If conn IsNot Nothing Then conn.Dispose()
        conn = c
        attached.Clear()
        Catalog = db
        InTran = False
    End Sub

    Private Shared Sub Exec(c As SqliteConnection, sql As String)
        Using cmd = c.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Begin()
        ' Transactions don't nest here: a second Begin does nothing and one Commit ends the whole
        ' transaction, while SQL Server counts nested BEGIN TRAN in @@TRANCOUNT and commits only
        ' at the outermost.
        If Not InTran Then Exec(conn, "BEGIN")
        InTran = True
    End Sub

    Public Sub Commit()
        If InTran Then Exec(conn, "COMMIT")
        InTran = False
    End Sub

    Public Sub Rollback()
        ' A rollback with no transaction open is silent here, where SQL Server raises error 3903.
        If InTran Then
            Try
                Exec(conn, "ROLLBACK")
            Catch
            End Try
        End If
        InTran = False
    End Sub

    ' The connection-reset flag: back to the login catalog with no transaction open.
    Public Sub Reset(keepTran As Boolean)
        If Not keepTran Then Rollback()
        FmtOnly = False : NoBrowse = False
        If Not String.Equals(Catalog, LoginCatalog, StringComparison.OrdinalIgnoreCase) Then Open(LoginCatalog)
    End Sub

    Private Function GetSchema() As Schema
        SyncLock SchemaLock
            Dim s As Schema = Nothing
            If Not Schemas.TryGetValue(Catalog, s) OrElse s.Version <> SchemaVersion Then
                s = New Schema With {.Version = SchemaVersion}
                Dim names As New List(Of String)
                Using cmd = conn.CreateCommand()
                    cmd.CommandText = "SELECT name FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%'"
                    Using r = cmd.ExecuteReader()
                        While r.Read() : names.Add(r.GetString(0)) : End While
                    End Using
                End Using
                For Each n In names
                    Dim cols As New Dictionary(Of String, ColType)(StringComparer.OrdinalIgnoreCase)
                    Using cmd = conn.CreateCommand()
                        cmd.CommandText = "PRAGMA main.table_info(""" & n.Replace("""", """""") & """)"
                        Using r = cmd.ExecuteReader()
                            While r.Read()
                                Dim ct = ColType.Parse(Convert.ToString(r.GetValue(2)))
                                If ct Is Nothing Then Continue While
                                ct.Key = Convert.ToInt64(r.GetValue(5)) > 0
                                cols(r.GetString(1)) = ct
                                If Not s.Columns.ContainsKey(r.GetString(1)) Then s.Columns(r.GetString(1)) = ct
                            End While
                        End Using
                    End Using
                    s.Tables(n) = cols
                Next
                Schemas(Catalog) = s
            End If
            Return s
        End SyncLock
    End Function

    Private Sub AttachDb(db As String)
        If attached.Contains(db) Then Return
        Dim file = FileOf(db)
        ' Reaching another catalog inside a transaction fails here, although SQL Server allows
        ' cross-database statements in a transaction.
        If InTran Then Throw New SqlError(3910, "Another catalog can't be reached inside a transaction.")
        Using cmd = conn.CreateCommand()
            cmd.CommandText = "ATTACH DATABASE @f AS """ & db.Replace("""", """""") & """"
            cmd.Parameters.Add(New SqliteParameter("@f", file))
            cmd.ExecuteNonQuery()
        End Using
        attached.Add(db)
    End Sub

    ' Runs one batch: prms holds the bound parameters by lower-case name with "@".
    Public Function Run(sql As String, prms As Dictionary(Of String, Object)) As List(Of StmtResult)
        Dim res As New List(Of StmtResult)
        Dim schema = GetSchema()
        Dim tr As New Translator With {.Catalog = Catalog, .ColumnType = Function(n)
                                                                             Dim ct As ColType = Nothing
                                                                             If schema.Columns.TryGetValue(n, ct) AndAlso ct.Kind = ColKind.Dec Then Return "decimal(" & ct.Prec & "," & ct.Scale & ")"
                                                                             Return Nothing
                                                                         End Function}
        Dim stmts = tr.Translate(sql)
        For Each st In stmts
            Select Case st.Kind
                Case StmtKind.NoOp
                    Continue For
                Case StmtKind.UseDb
                    ' SQL Server allows USE inside a transaction; this stub rejects it.
                    If InTran Then Throw New SqlError(574, "USE is not allowed inside a transaction here.")
                    Open(st.Arg)
                    tr.Catalog = Catalog
                    schema = GetSchema()
                    res.Add(New StmtResult With {.NewDatabase = Catalog})
                    Continue For
                Case StmtKind.FmtOnly
                    If st.Arg.StartsWith("FMTONLY") Then FmtOnly = st.Arg.EndsWith(" ON") Else NoBrowse = st.Arg.EndsWith(" ON")
                    Continue For
                Case StmtKind.BeginTran : Begin() : Continue For
                Case StmtKind.CommitTran : Commit() : Continue For
                Case StmtKind.RollbackTran : Rollback() : Continue For
            End Select
            For Each db In st.Attach : AttachDb(db) : Next
            Dim isSelect = st.Toks(0).IsWord("SELECT")
            If FmtOnly AndAlso Not isSelect Then Continue For
            Try
                res.Add(RunOne(st, isSelect, prms, schema))
            Catch ex As SqliteException
                res.Add(New StmtResult With {.Err = MapError(ex)})
                Return res
            Catch ex As SqlError
                res.Add(New StmtResult With {.Err = ex})
                Return res
            Catch ex As Exception
                res.Add(New StmtResult With {.Err = New SqlError(50000, ex.Message)})
                Return res
            End Try
            If st.IsDdl Then
                SyncLock SchemaLock : SchemaVersion += 1 : End SyncLock
                schema = GetSchema()
            End If
        Next
        Return res
    End Function

    Private Function RunOne(st As Stmt, isSelect As Boolean, prms As Dictionary(Of String, Object), schema As Schema) As StmtResult
        Using cmd = conn.CreateCommand()
            cmd.CommandText = st.Sql
            For Each t In st.Toks
                If t.Kind = TokKind.Param Then
                    Dim n = t.Text.ToLowerInvariant
                    If cmd.Parameters.Contains(n) Then Continue For
                    Dim v As Object = Nothing
                    If Not prms.TryGetValue(n, v) Then Throw New SqlError(137, String.Format("Must declare the scalar variable ""{0}"".", t.Text), 15)
                    cmd.Parameters.Add(New SqliteParameter(n, ToSqlite(v)))
                End If
            Next
            If Not isSelect Then
                Dim n = cmd.ExecuteNonQuery()
                Return New StmtResult With {.RowCount = If(st.IsDdl, -1, n)}
            End If
            Dim rs As New ResultSet
            Using r = cmd.ExecuteReader()
                Dim names As New List(Of String)
                For i = 0 To r.FieldCount - 1 : names.Add(r.GetName(i)) : Next
                If Not FmtOnly Then
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        For i = 0 To r.FieldCount - 1 : row(i) = r.GetValue(i) : Next
                        rs.Rows.Add(row)
                    End While
                End If
                Dim typer As New ResultTyper(st.Toks, schema.Tables, schema.Columns)
                Dim hints = typer.Types(names)
                Dim unnamed = typer.Unnamed(names)
                For i = 0 To names.Count - 1
                    Dim ct = Reconcile(hints(i), rs.Rows, i)
                    ' a value longer than the declared length goes out whole, as nvarchar(max)/varbinary(max)
                    If (ct.Kind = ColKind.NStr OrElse ct.Kind = ColKind.Bin) AndAlso ct.Len > 0 Then
                        Dim k = i, limit = ct.Len
                        If rs.Rows.Exists(Function(row) If(TypeOf row(k) Is Byte(), CType(row(k), Byte()).Length, If(Funcs.Str(row(k)), "").Length) > limit) Then
                            ct = New ColType With {.Kind = ct.Kind, .Len = -1}
                        End If
                    End If
                    rs.Columns.Add(New ResultColumn With {.Name = If(unnamed(i), "", names(i)), .Type = ct})
                    rs.Browse = NoBrowse
                    If NoBrowse Then
                        Dim b = typer.BaseOf(names, i)
                        If b IsNot Nothing Then
                            If Not rs.Tables.Contains(b.Item1) Then rs.Tables.Add(b.Item1)
                            rs.Columns(i).Table = rs.Tables.IndexOf(b.Item1) + 1
                            rs.Columns(i).BaseName = b.Item2
                        End If
                    End If
                Next
            End Using
            Return New StmtResult With {.Result = rs, .RowCount = rs.Rows.Count}
        End Using
    End Function

    Private Shared Function ToSqlite(v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        If TypeOf v Is DateTime Then Return Funcs.DtText(CDate(v))
        If TypeOf v Is Guid Then Return CType(v, Guid).ToString("D").ToUpperInvariant
        If TypeOf v Is Decimal Then
            Dim d = CDec(v)
            ' A Decimal with a fraction is stored as a Double, so 12345678901234567.5 comes back
            ' rounded, where SQL Server keeps decimal values exact.
            If d = Decimal.Truncate(d) AndAlso Math.Abs(d) < Long.MaxValue Then Return CLng(d)
            Return CDbl(d)
        End If
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return Convert.ToInt64(v)
        If TypeOf v Is Single Then Return Convert.ToDouble(v)
        Return v
    End Function

    ' The hint from the statement against the values actually read.
    Private Shared Function Reconcile(hint As ColType, rows As List(Of Object()), i As Integer) As ColType
        ' SQL Server types a result column from the statement alone; here the values read can
        ' change the type, so one query can report different types as data changes, and with no
        ' hint, strings that all parse as dates and none as numbers are reported as datetime.
        Dim nInt = 0, nReal = 0, nStr = 0, nBin = 0, nonNumStr = 0, nonDateStr = 0, bigInt = False, scale = 0
        For Each row In rows
            Dim v = row(i)
            If TypeOf v Is Long Then
                nInt += 1
                If CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue Then bigInt = True
            ElseIf TypeOf v Is Double Then
                nReal += 1
                Dim s = CDec(CDbl(v)).ToString(CultureInfo.InvariantCulture)
                Dim p = s.IndexOf("."c)
                If p >= 0 Then scale = Math.Max(scale, Math.Min(6, s.Length - p - 1))
            ElseIf TypeOf v Is String Then
                nStr += 1
                Dim d As Decimal
                If Not Decimal.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then nonNumStr += 1
                If Funcs.ParseDate(v) Is Nothing Then nonDateStr += 1
            ElseIf TypeOf v Is Byte() Then
                nBin += 1
            End If
        Next
        If hint Is Nothing Then
            If nBin > 0 Then Return New ColType With {.Kind = ColKind.Bin, .Len = -1}
            If nStr > 0 Then Return If(nonDateStr = 0 AndAlso nonNumStr = nStr, ColType.OfKind(ColKind.DT), New ColType With {.Kind = ColKind.NStr, .Len = 4000})
            If nReal > 0 Then Return New ColType With {.Kind = ColKind.Dec, .Prec = 38, .Scale = CByte(scale)}
            If nInt > 0 Then Return ColType.OfKind(If(bigInt, ColKind.BigInt, ColKind.Int))
            Return New ColType With {.Kind = ColKind.NStr, .Len = 4000}
        End If
        Select Case hint.Kind
            Case ColKind.Int, ColKind.SmallInt, ColKind.TinyInt, ColKind.BigInt, ColKind.Bit
                If nonNumStr > 0 AndAlso hint.Kind <> ColKind.Bit Then Return New ColType With {.Kind = ColKind.NStr, .Len = 4000}
                If nReal > 0 AndAlso Not hint.Identity Then Return New ColType With {.Kind = ColKind.Dec, .Prec = 38, .Scale = CByte(scale)}
                If bigInt AndAlso hint.Kind <> ColKind.BigInt Then Return New ColType With {.Kind = ColKind.BigInt, .Identity = hint.Identity}
            Case ColKind.Dec, ColKind.Flt
                If nonNumStr > 0 Then Return New ColType With {.Kind = ColKind.NStr, .Len = 4000}
            Case ColKind.DT
                If nonDateStr > 0 OrElse nBin > 0 Then Return New ColType With {.Kind = ColKind.NStr, .Len = 4000}
            Case ColKind.Guid
                Dim g As Guid
                For Each row In rows
                    If TypeOf row(i) Is String AndAlso Not Guid.TryParse(CStr(row(i)), g) Then Return New ColType With {.Kind = ColKind.NStr, .Len = 4000}
                Next
        End Select
        Return hint
    End Function

    Private Shared Function MapError(ex As SqliteException) As SqlError
        Dim m = ex.Message
        Dim tail = Function(key As String)
                       Dim p = m.IndexOf(key, StringComparison.OrdinalIgnoreCase)
                       Return If(p < 0, "", m.Substring(p + key.Length).Trim.Split({vbCr, vbLf}, StringSplitOptions.None)(0))
                   End Function
        If m.Contains("no such table") Then Return New SqlError(208, String.Format("Invalid object name '{0}'.", tail("no such table:")))
        If m.Contains("no such column") Then Return New SqlError(207, String.Format("Invalid column name '{0}'.", tail("no such column:")))
        ' Any SQLite UNIQUE failure is reported as a PRIMARY KEY violation; SQL Server also uses
        ' 2627 for a unique constraint but calls it UNIQUE KEY and names the constraint and table.
        If m.Contains("UNIQUE constraint") Then Return New SqlError(2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key (" & tail("UNIQUE constraint failed:") & ").", 14)
        If m.Contains("already exists") Then Return New SqlError(2714, "There is already an object named in the database: " & m)
        If m.Contains("NOT NULL constraint") Then Return New SqlError(515, "Cannot insert the value NULL into column " & tail("NOT NULL constraint failed:") & ".")
        If m.Contains("syntax error") OrElse m.Contains("incomplete input") Then Return New SqlError(102, "Incorrect syntax: " & m, 15)
        If m.Contains("Insufficient parameters") Then Return New SqlError(137, "Must declare the scalar variable.", 15)
        If m.Contains("locked") OrElse m.Contains("busy") Then Return New SqlError(1222, "Lock request time out period exceeded.")
        Return New SqlError(50000, m)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Rollback()
        If conn IsNot Nothing Then conn.Dispose()
        conn = Nothing
    End Sub
End Class

' Works out each result column's type from the statement: a column of a table keeps its declared type,
' an expression gets the type SQL Server would give it.
Public Class ResultTyper
    ReadOnly toks As List(Of Tok)
    ReadOnly stmtCols As New Dictionary(Of String, ColType)(StringComparer.OrdinalIgnoreCase)
    ReadOnly stmtTables As New List(Of KeyValuePair(Of String, Dictionary(Of String, ColType)))
    ReadOnly allCols As Dictionary(Of String, ColType)
    ReadOnly aliases As New Dictionary(Of String, List(Of Tok))(StringComparer.OrdinalIgnoreCase)
    Dim depthGuard As Integer

    Public Sub New(t As List(Of Tok), tables As Dictionary(Of String, Dictionary(Of String, ColType)), all As Dictionary(Of String, ColType))
        toks = t : allCols = all
        For Each x In t
            Dim cols As Dictionary(Of String, ColType) = Nothing
            If x.IsName AndAlso tables.TryGetValue(x.Text, cols) Then
                stmtTables.Add(New KeyValuePair(Of String, Dictionary(Of String, ColType))(x.Text, cols))
                For Each kv In cols
                    If Not stmtCols.ContainsKey(kv.Key) Then stmtCols(kv.Key) = kv.Value
                Next
            End If
        Next
        For k = 0 To t.Count - 1
            If t(k).IsWord("SELECT") Then
                For Each it In Items(k)
                    Dim a = AliasOf(it)
                    If a IsNot Nothing AndAlso Not aliases.ContainsKey(a) Then aliases(a) = StripAlias(it)
                Next
            End If
        Next
    End Sub

    ' The select items after toks(at) = SELECT, up to FROM (or the end of the level).
    Private Function Items(at As Integer) As List(Of List(Of Tok))
        Dim res As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim d = 0
        Dim k = at + 1
        If k < toks.Count AndAlso toks(k).IsWord("DISTINCT", "ALL") Then k += 1
        While k < toks.Count
            Dim x = toks(k)
            If x.IsOp("(") Then d += 1
            If x.IsOp(")") Then
                d -= 1
                If d < 0 Then Exit While
            End If
            If d = 0 AndAlso (x.IsWord("FROM", "WHERE", "UNION", "ORDER", "GROUP", "LIMIT", "INTO", "EXCEPT", "INTERSECT", "HAVING")) Then Exit While
            If d = 0 AndAlso x.IsOp(",") Then
                res.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(x)
            End If
            k += 1
        End While
        If cur.Count > 0 Then res.Add(cur)
        Return res
    End Function

    Private Shared Function AliasOf(it As List(Of Tok)) As String
        If it.Count >= 2 AndAlso it(it.Count - 1).IsName AndAlso (it(it.Count - 2).IsWord("AS") OrElse it(it.Count - 2).IsOp(")") OrElse it(it.Count - 2).IsName OrElse it(it.Count - 2).Kind = TokKind.Str OrElse it(it.Count - 2).Kind = TokKind.Num OrElse it(it.Count - 2).IsWord("END", "NULL")) Then
            If it.Count >= 2 AndAlso it(it.Count - 2).IsOp(".") Then Return Nothing
            Return it(it.Count - 1).Text
        End If
        If it.Count >= 3 AndAlso it(1).IsOp("=") AndAlso it(0).IsName Then Return it(0).Text
        Return Nothing
    End Function

    Private Shared Function StripAlias(it As List(Of Tok)) As List(Of Tok)
        If AliasOf(it) Is Nothing Then Return it
        If it.Count >= 3 AndAlso it(1).IsOp("=") Then Return it.GetRange(2, it.Count - 2)
        Dim n = it.Count - 1
        If n > 0 AndAlso it(n - 1).IsWord("AS") Then n -= 1
        Return it.GetRange(0, n)
    End Function

    Public Function Types(names As List(Of String)) As List(Of ColType)
        Dim res As New List(Of ColType)
        Dim first = toks.FindIndex(Function(x) x.IsWord("SELECT"))
        Dim its = If(first >= 0, Items(first), New List(Of List(Of Tok)))
        Dim direct = its.Count = names.Count AndAlso Not its.Exists(Function(i) i.Count > 0 AndAlso i(i.Count - 1).IsOp("*"))
        For k = 0 To names.Count - 1
            depthGuard = 0
            res.Add(If(direct, ExprType(StripAlias(its(k))), NameType(names(k))))
        Next
        Return res
    End Function

    Private Function NameType(n As String) As ColType
        Dim ct As ColType = Nothing
        If stmtCols.TryGetValue(n, ct) Then Return ct
        Dim a As List(Of Tok) = Nothing
        If aliases.TryGetValue(n, a) AndAlso depthGuard < 20 Then
            depthGuard += 1
            Return ExprType(a)
        End If
        If allCols.TryGetValue(n, ct) Then Return New ColType With {.Kind = ct.Kind, .Len = ct.Len, .Prec = ct.Prec, .Scale = ct.Scale}
        Return Nothing
    End Function

    ' The table and column a result column comes from unchanged (browse mode), Nothing for an expression.
    Public Function BaseOf(names As List(Of String), k As Integer) As Tuple(Of String, String)
        Dim first = toks.FindIndex(Function(x) x.IsWord("SELECT"))
        Dim its = If(first >= 0, Items(first), New List(Of List(Of Tok)))
        Dim n = names(k)
        If its.Count = names.Count AndAlso Not its.Exists(Function(i) i.Count > 0 AndAlso i(i.Count - 1).IsOp("*")) Then
            Dim it = StripAlias(its(k))
            If it.Count = 1 AndAlso it(0).IsName Then
                n = it(0).Text
            ElseIf it.Count = 3 AndAlso it(1).IsOp(".") AndAlso it(2).IsName Then
                n = it(2).Text
            Else
                Return Nothing
            End If
        End If
        For Each kv In stmtTables
            For Each c In kv.Value.Keys
                If String.Equals(c, n, StringComparison.OrdinalIgnoreCase) Then Return Tuple.Create(kv.Key, c)
            Next
        Next
        Return Nothing
    End Function

    ' SQL Server gives an expression with no alias no name.
    Public Function Unnamed(names As List(Of String)) As List(Of Boolean)
        Dim first = toks.FindIndex(Function(x) x.IsWord("SELECT"))
        Dim its = If(first >= 0, Items(first), New List(Of List(Of Tok)))
        Dim direct = its.Count = names.Count AndAlso Not its.Exists(Function(i) i.Count > 0 AndAlso i(i.Count - 1).IsOp("*"))
        Return names.Select(Function(n, k) direct AndAlso AliasOf(its(k)) Is Nothing AndAlso Not (its(k).Count = 1 OrElse (its(k).Count = 3 AndAlso its(k)(1).IsOp(".")))).ToList
    End Function

    Private Shared Function CloseAt(t As List(Of Tok), open As Integer) As Integer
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

    ' Arguments of a call whose "(" is at open.
    Private Shared Function Args(t As List(Of Tok), open As Integer) As List(Of List(Of Tok))
        Dim close = CloseAt(t, open)
        Dim res As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim d = 0
        For j = open + 1 To close - 1
            If t(j).IsOp("(") Then d += 1
            If t(j).IsOp(")") Then d -= 1
            If d = 0 AndAlso t(j).IsOp(",") Then
                res.Add(cur) : cur = New List(Of Tok)
            Else
                cur.Add(t(j))
            End If
        Next
        res.Add(cur)
        Return res
    End Function

    Private Function ExprType(t As List(Of Tok)) As ColType
        If t Is Nothing OrElse t.Count = 0 OrElse depthGuard > 40 Then Return Nothing
        depthGuard += 1
        Dim d = 0
        For Each x In t
            If x.IsOp("(") Then d += 1
            If x.IsOp(")") Then d -= 1
            If d = 0 AndAlso x.IsOp("||") Then Return New ColType With {.Kind = ColKind.NStr, .Len = 4000}
        Next
        Dim f = t(0)
        If f.IsOp("-") OrElse f.IsOp("+") Then Return ExprType(t.Skip(1).ToList)
        If f.Kind = TokKind.Str Then Return New ColType With {.Kind = ColKind.NStr, .Len = Math.Max(1, f.Text.Length)}
        If f.Kind = TokKind.Num Then
            ' A literal such as 12.50 is typed decimal(38,2) here (scale 5 - 2 - 1 = 2); SQL
            ' Server sizes a literal's precision to its digits, giving numeric(4,2).
            If f.Text.Contains(".") Then Return New ColType With {.Kind = ColKind.Dec, .Prec = 38, .Scale = CByte(Math.Min(38, f.Text.Length - f.Text.IndexOf("."c) - 1))}
            ' Every literal without a point is int here, while SQL Server types one beyond the int
            ' range, such as 3000000000, as numeric.
            Return ColType.OfKind(ColKind.Int)
        End If
        If f.IsWord("NULL") Then Return Nothing
        If f.IsOp("(") Then
            Dim c = CloseAt(t, 0)
            Dim inner = t.GetRange(1, c - 1)
            If inner.Count > 0 AndAlso inner(0).IsWord("SELECT") Then
                Dim sub1 As New ResultTyper(inner, New Dictionary(Of String, Dictionary(Of String, ColType)), allCols)
                For Each kv In stmtCols : sub1.stmtCols(kv.Key) = kv.Value : Next
                Dim its = sub1.Items(0)
                Return If(its.Count > 0, sub1.ExprType(StripAlias(its(0))), Nothing)
            End If
            Return ExprType(inner)
        End If
        If f.IsWord("CASE") Then
            Dim dd = 0
            Dim thenAt = -1, elseAt = -1
            For j = 1 To t.Count - 1
                If t(j).IsOp("(") OrElse t(j).IsWord("CASE") Then dd += 1
                If t(j).IsOp(")") OrElse (t(j).IsWord("END") AndAlso dd > 0) Then
                    dd -= 1 : Continue For
                End If
                If dd = 0 AndAlso t(j).IsWord("THEN") AndAlso thenAt < 0 Then thenAt = j
                If dd = 0 AndAlso t(j).IsWord("ELSE") Then elseAt = j
            Next
            If thenAt > 0 Then
                Dim e = thenAt + 1
                dd = 0
                While e < t.Count AndAlso Not (dd = 0 AndAlso t(e).IsWord("WHEN", "ELSE", "END"))
                    If t(e).IsOp("(") OrElse t(e).IsWord("CASE") Then dd += 1
                    If t(e).IsOp(")") OrElse (t(e).IsWord("END") AndAlso dd > 0) Then dd -= 1
                    e += 1
                End While
                Dim r = ExprType(t.GetRange(thenAt + 1, e - thenAt - 1))
                If r IsNot Nothing Then Return r
            End If
            If elseAt > 0 Then Return ExprType(t.GetRange(elseAt + 1, Math.Max(0, t.Count - elseAt - 2)))
            Return Nothing
        End If
        If f.Kind = TokKind.Word AndAlso t.Count > 1 AndAlso t(1).IsOp("(") Then
            Dim a = Args(t, 1)
            Select Case f.Text.ToLowerInvariant
                Case "tsql_convert"
                    Return If(ColType.Parse(a(0)(0).Text), New ColType With {.Kind = ColKind.NStr, .Len = 4000})
                Case "count", "tsql_len", "length", "tsql_charindex", "tsql_datepart", "instr"
                    Return ColType.OfKind(ColKind.Int)
                Case "tsql_sum", "sum", "avg", "total"
                    Dim at = ExprType(a(0))
                    ' avg follows the sum rule here and keeps the argument's scale, whereas SQL
                    ' Server's AVG of a decimal gives a scale of at least 6; a bit argument, which
                    ' SQL Server rejects for SUM and AVG, gives int here.
                    If at IsNot Nothing AndAlso at.Kind = ColKind.Dec Then Return New ColType With {.Kind = ColKind.Dec, .Prec = 38, .Scale = at.Scale}
                    If at IsNot Nothing AndAlso (at.Kind = ColKind.Bit OrElse at.Kind = ColKind.TinyInt OrElse at.Kind = ColKind.SmallInt) Then Return ColType.OfKind(ColKind.Int)
                    If at IsNot Nothing Then Return New ColType With {.Kind = at.Kind, .Prec = at.Prec, .Scale = at.Scale}
                    Return Nothing
                Case "min", "max", "ifnull", "coalesce", "abs", "round"
                    Dim at = ExprType(a(0))
                    If at Is Nothing AndAlso a.Count > 1 Then at = ExprType(a(1))
                    If at IsNot Nothing AndAlso at.Identity Then at = New ColType With {.Kind = at.Kind}
                    Return at
                Case "tsql_left", "tsql_right", "substr", "rtrim", "ltrim", "upper", "lower", "replace", "trim"
                    ' These string functions always give nvarchar(4000) here; SQL Server derives
                    ' the result type and length from the arguments.
                    Return New ColType With {.Kind = ColKind.NStr, .Len = 4000}
                Case "tsql_getdate" : Return ColType.OfKind(ColKind.DT)
                Case "last_insert_rowid" : Return New ColType With {.Kind = ColKind.Dec, .Prec = 38, .Scale = 0}
                Case "tsql_newid" : Return ColType.OfKind(ColKind.Guid)
            End Select
            Return Nothing
        End If
        If f.IsName Then
            Dim n = f.Text
            If t.Count >= 3 AndAlso t(1).IsOp(".") Then n = t(2).Text
            Dim ct = NameType(n)
            If ct IsNot Nothing AndAlso ct.Identity AndAlso t.Count > If(t.Count >= 3 AndAlso t(1).IsOp("."), 3, 1) Then ct = New ColType With {.Kind = ct.Kind}
            Return ct
        End If
        Return Nothing
    End Function
End Class
