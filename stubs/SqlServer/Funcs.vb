' Stand-in for SQL Server: T-SQL functions (CONVERT, LEN, LEFT, RIGHT, DATEPART...) registered in SQLite.
Imports System.Globalization
Imports Mono.Data.Sqlite

Public Module Funcs
    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    ReadOnly Base1900 As New DateTime(1900, 1, 1)

    Public Sub Register()
        For Each t In {GetType(FnLen), GetType(FnLeft), GetType(FnRight), GetType(FnGetDate), GetType(FnNewId), GetType(FnDatePart), GetType(FnConvert), GetType(FnCharIndex), GetType(FnSum)}
            SqliteFunction.RegisterFunction(t)
        Next
    End Sub

    Public Function DtText(d As DateTime) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function

    ' A stored date: text, or a number of days from 1900-01-01 as SQL Server counts them.
    Public Function ParseDate(v As Object) As DateTime?
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        If TypeOf v Is DateTime Then Return CDate(v)
        If TypeOf v Is Long OrElse TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Decimal Then
            Dim d = Convert.ToDouble(v)
            If d < -53690 OrElse d > 2958463 Then Return Nothing
            Return Base1900.AddDays(d)
        End If
        Dim s = Convert.ToString(v, Inv).Trim
        Dim r As DateTime
        If DateTime.TryParseExact(s, {"yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd", "yyyyMMdd", "dd.MM.yyyy", "dd.MM.yyyy HH:mm:ss", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.fff", "MM/dd/yyyy", "M/d/yyyy", "yyyy-MM-dd HH:mm:ss.FFFFFFF"}, Inv, DateTimeStyles.None, r) Then Return r
        Return Nothing
    End Function

    Function Str(v As Object) As String
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        If TypeOf v Is Double Then Return CDbl(v).ToString("G15", Inv)
        If TypeOf v Is Byte() Then Return System.Text.Encoding.UTF8.GetString(CType(v, Byte()))
        Return Convert.ToString(v, Inv)
    End Function

    Function ToDec(v As Object) As Decimal?
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        If TypeOf v Is Long Then Return CLng(v)
        If TypeOf v Is Double Then Return CDec(CDbl(v))
        Dim s = Str(v).Trim
        If s = "" Then Return 0D
        Dim d As Decimal
        If Decimal.TryParse(s, NumberStyles.Float, Inv, d) Then Return d
        If String.Equals(s, "true", StringComparison.OrdinalIgnoreCase) Then Return 1D
        If String.Equals(s, "false", StringComparison.OrdinalIgnoreCase) Then Return 0D
        Throw New Exception(String.Format("Conversion failed when converting the value '{0}' to a number.", s))
    End Function

    ' CONVERT(type, value[, style]); src is the declared type of a column argument.
    Public Function ConvertTo(typ As String, v As Object, style As Object, src As String) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Dim ct = ColType.Parse(typ)
        If ct Is Nothing Then Return v
        Select Case ct.Kind
            Case ColKind.Int, ColKind.BigInt, ColKind.SmallInt, ColKind.TinyInt
                ' Text such as '1.5' becomes 1 here, where SQL Server refuses to convert it to
                ' int. There is no range check, so a value too large for int, smallint or tinyint
                ' comes back as a 64-bit number instead of raising SQL Server's overflow error.
                Return CLng(Decimal.Truncate(ToDec(v).Value))
            Case ColKind.Bit
                Return If(ToDec(v).Value <> 0, 1L, 0L)
            Case ColKind.Dec
                Return CDbl(Math.Round(ToDec(v).Value, ct.Scale, MidpointRounding.AwayFromZero))
            Case ColKind.Flt
                Return CDbl(ToDec(v).Value)
            Case ColKind.DT
                If TypeOf v Is String AndAlso Convert.ToInt32(If(style, 0)) = 104 Then
                    Dim r As DateTime
                    If DateTime.TryParseExact(CStr(v).Trim, {"dd.MM.yyyy", "dd.MM.yyyy HH:mm:ss"}, Inv, DateTimeStyles.None, r) Then Return DtText(r)
                End If
                Dim dt = ParseDate(v)
                If dt Is Nothing Then Throw New Exception("Conversion failed when converting date and/or time from character string.")
                Return DtText(dt.Value)
            Case ColKind.Guid
                Return Str(v).ToUpperInvariant
            Case ColKind.NStr
                Dim s As String
                Dim st = Convert.ToInt32(If(style Is Nothing OrElse TypeOf style Is DBNull, 0, style))
                Dim srcType = ColType.Parse(src)
                If TypeOf v Is String AndAlso st <> 0 AndAlso ParseDate(v).HasValue Then
                    Dim dt = ParseDate(v).Value
                    Select Case st
                        Case 104 : s = dt.ToString("dd.MM.yyyy", Inv)
                        Case 103 : s = dt.ToString("dd/MM/yyyy", Inv)
                        Case 112 : s = dt.ToString("yyyyMMdd", Inv)
                        Case 120 : s = dt.ToString("yyyy-MM-dd HH:mm:ss", Inv)
                        Case Else : s = dt.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
                    End Select
                ElseIf srcType IsNot Nothing AndAlso srcType.Kind = ColKind.Dec AndAlso Not TypeOf v Is String Then
                    s = Math.Round(ToDec(v).Value, srcType.Scale, MidpointRounding.AwayFromZero).ToString("F" & srcType.Scale, Inv)
                Else
                    s = Str(v)
                End If
                If ct.Len > 0 Then
                    If s.Length > ct.Len Then s = s.Substring(0, ct.Len)
                    If typ.Trim.ToLowerInvariant.StartsWith("char") OrElse typ.Trim.ToLowerInvariant.StartsWith("nchar") Then s = s.PadRight(ct.Len)
                End If
                Return s
            Case Else
                Return v
        End Select
    End Function
End Module

<SqliteFunction(Name:="tsql_len", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FnLen
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim s = Str(args(0))
        If s Is Nothing Then Return DBNull.Value
        Return CLng(s.TrimEnd(" "c).Length)
    End Function
End Class

<SqliteFunction(Name:="tsql_left", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FnLeft
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim s = Str(args(0))
        If s Is Nothing OrElse TypeOf args(1) Is DBNull Then Return DBNull.Value
        ' A negative length counts as zero here, where SQL Server's LEFT raises an invalid length
        ' error.
        Dim n = Math.Max(0, CInt(Convert.ToInt64(args(1))))
        Return If(n >= s.Length, s, s.Substring(0, n))
    End Function
End Class

<SqliteFunction(Name:="tsql_right", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FnRight
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim s = Str(args(0))
        If s Is Nothing OrElse TypeOf args(1) Is DBNull Then Return DBNull.Value
        ' As in tsql_left, a negative length gives an empty string instead of SQL Server's error.
        Dim n = Math.Max(0, CInt(Convert.ToInt64(args(1))))
        Return If(n >= s.Length, s, s.Substring(s.Length - n))
    End Function
End Class

<SqliteFunction(Name:="tsql_getdate", Arguments:=0, FuncType:=FunctionType.Scalar)>
Public Class FnGetDate
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Return DtText(DateTime.Now)
    End Function
End Class

<SqliteFunction(Name:="tsql_newid", Arguments:=0, FuncType:=FunctionType.Scalar)>
Public Class FnNewId
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Return Guid.NewGuid.ToString("D").ToUpperInvariant
    End Function
End Class

<SqliteFunction(Name:="tsql_datepart", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FnDatePart
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d = ParseDate(args(1))
        If d Is Nothing Then Return DBNull.Value
        Dim v = d.Value
        Select Case Str(args(0)).ToLowerInvariant
            Case "year", "yy", "yyyy" : Return CLng(v.Year)
            Case "month", "mm", "m" : Return CLng(v.Month)
            Case "day", "dd", "d" : Return CLng(v.Day)
            Case "quarter", "qq", "q" : Return CLng((v.Month - 1) \ 3 + 1)
            Case "dayofyear", "dy", "y" : Return CLng(v.DayOfYear)
            ' Sunday is always 1 here, while in SQL Server the weekday number follows the
            ' session's DATEFIRST setting.
            Case "weekday", "dw" : Return CLng(v.DayOfWeek) + 1
            Case "hour", "hh" : Return CLng(v.Hour)
            Case "minute", "mi", "n" : Return CLng(v.Minute)
            Case "second", "ss", "s" : Return CLng(v.Second)
        End Select
        ' Parts not listed, such as week or millisecond, give NULL though SQL Server supports
        ' them, and a misspelt part gives NULL instead of an error.
        Return DBNull.Value
    End Function
End Class

<SqliteFunction(Name:="tsql_convert", Arguments:=4, FuncType:=FunctionType.Scalar)>
Public Class FnConvert
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Return ConvertTo(Str(args(0)), args(1), If(TypeOf args(2) Is DBNull, Nothing, args(2)), Str(args(3)))
    End Function
End Class

<SqliteFunction(Name:="tsql_charindex", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class FnCharIndex
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim f = Str(args(0)), s = Str(args(1))
        If f Is Nothing OrElse s Is Nothing Then Return DBNull.Value
        Dim start = If(args.Length > 2, Math.Max(1, CInt(Convert.ToInt64(args(2)))), 1)
        If start > s.Length Then Return 0L
        ' Case is always ignored, whatever the collation, and an empty search string returns the
        ' start position where SQL Server returns 0.
        Return CLng(s.IndexOf(f, start - 1, StringComparison.OrdinalIgnoreCase) + 1)
    End Function
End Class

' SUM in decimal arithmetic, as SQL Server adds decimal columns (no binary floating-point remainders).
<SqliteFunction(Name:="tsql_sum", Arguments:=1, FuncType:=FunctionType.Aggregate)>
Public Class FnSum
    Inherits SqliteFunction
    Class Acc
        Public Sum As Decimal
        Public Any As Boolean
        Public Real As Boolean
    End Class
    Public Overrides Sub [Step](args() As Object, stepNumber As Integer, ByRef contextData As Object)
        Dim a = TryCast(contextData, Acc)
        If a Is Nothing Then
            a = New Acc : contextData = a
        End If
        Dim v = args(0)
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return
        ' Text values are added as numbers here, whereas SQL Server rejects SUM over a character
        ' column.
        If TypeOf v Is Double OrElse TypeOf v Is String Then a.Real = True
        a.Sum += ToDec(v).Value
        a.Any = True
    End Sub
    Public Overrides Function Final(contextData As Object) As Object
        Dim a = TryCast(contextData, Acc)
        If a Is Nothing OrElse Not a.Any Then Return DBNull.Value
        If Not a.Real AndAlso Math.Abs(a.Sum) < Long.MaxValue Then Return CLng(a.Sum)
        Return CDbl(a.Sum)
    End Function
End Class
