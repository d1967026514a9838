' Stand-in for SQL Server: the TDS protocol of one client connection (PRELOGIN, LOGIN7, SQL batch, RPC, transactions).
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class TdsConnection
    Const PktBatch As Byte = 1, PktRpc As Byte = 3, PktReply As Byte = 4, PktAttention As Byte = 6, PktTm As Byte = 14, PktLogin As Byte = 16, PktPrelogin As Byte = 18
    ReadOnly client As TcpClient
    ReadOnly stream As NetworkStream
    ReadOnly spid As Integer
    Dim packetSize As Integer = 4096
    Dim tdsVersion As Byte() = {&H74, 0, 0, 4}
    Dim session As New Session
    Dim tranId As Long
    Shared nextTran As Long = 1

    Public Sub New(c As TcpClient, id As Integer)
        client = c : stream = c.GetStream : spid = id
    End Sub

    Public Sub Run()
        Try
            While True
                Dim status As Byte = 0
                Dim type As Byte = 0
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit While
                ' The reset-connection flags reset the session and any error from the reset is
                ' ignored; SQL Server also sends an ENVCHANGE reset acknowledgement, which this
                ' stub never sends.
                If (status And &H18) <> 0 AndAlso type <> PktLogin Then
                    Try
                        session.Reset((status And &H8) = 0)
                    Catch
                    End Try
                End If
                Select Case type
                    Case PktPrelogin : Prelogin(msg)
                    Case PktLogin : Login(msg)
                    Case PktBatch : Batch(msg)
                    Case PktRpc : Rpc(msg)
                    Case PktTm : TranManager(msg)
                    ' SQL Server stops the running request on an attention; here each request
                    ' finishes before the next message is read, so the attention only gets a DONE
                    ' with the attention flag.
                    Case PktAttention
                        Dim w As New TokenWriter
                        w.Done(&H20, 0, 0)
                        Send(w)
                    Case Else
                        Exit While
                End Select
            End While
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("connection {0}: {1}", spid, ex)
        Finally
            session.Dispose()
            client.Close()
        End Try
    End Sub

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got = 0
        While got < n
            Dim k = stream.Read(b, got, n - got)
            If k <= 0 Then Return Nothing
            got += k
        End While
        Return b
    End Function

    ' One message: the packets up to the end-of-message flag.
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim ms As New MemoryStream
        Dim first = True
        While True
            Dim h = ReadExact(8)
            If h Is Nothing Then Return Nothing
            If first Then
                type = h(0) : status = h(1) : first = False
            End If
            Dim len = (CInt(h(2)) << 8) Or h(3)
            Dim body = ReadExact(len - 8)
            If body Is Nothing Then Return Nothing
            ms.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Exit While
        End While
        Return ms.ToArray
    End Function

    Private Sub Send(w As TokenWriter, Optional type As Byte = PktReply)
        Dim data = w.ToArray
        Dim max = packetSize - 8
        Dim off = 0
        Dim pid As Byte = 1
        Do
            Dim n = Math.Min(max, data.Length - off)
            Dim last = off + n >= data.Length
            Dim p(n + 7) As Byte
            p(0) = type : p(1) = If(last, CByte(1), CByte(0))
            p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And &HFF)
            p(4) = CByte(spid >> 8) : p(5) = CByte(spid And &HFF) : p(6) = pid : p(7) = 0
            Buffer.BlockCopy(data, off, p, 8, n)
            stream.Write(p, 0, p.Length)
            off += n : pid = CByte((pid + 1) And &HFF)
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    Private Sub Prelogin(msg As Byte())
        ' VERSION, ENCRYPTION = not supported, INSTOPT, THREADID, MARS
        Dim opts As New List(Of KeyValuePair(Of Byte, Byte()))
        ' The client's PRELOGIN options are never read, so every client gets the same fixed reply:
        ' encryption not supported and version 14.0. SQL Server answers according to the client's
        ' options and its own version, and can encrypt.
        opts.Add(New KeyValuePair(Of Byte, Byte())(0, {14, 0, 0, 0, 0, 0}))
        opts.Add(New KeyValuePair(Of Byte, Byte())(1, {2}))
        opts.Add(New KeyValuePair(Of Byte, Byte())(2, {0}))
        opts.Add(New KeyValuePair(Of Byte, Byte())(3, {}))
        opts.Add(New KeyValuePair(Of Byte, Byte())(4, {0}))
        Dim w As New TokenWriter
        Dim off = opts.Count * 5 + 1
        For Each o In opts
            w.B(o.Key) : w.B(CByte(off >> 8)) : w.B(CByte(off And &HFF)) : w.B(CByte(o.Value.Length >> 8)) : w.B(CByte(o.Value.Length And &HFF))
            off += o.Value.Length
        Next
        w.B(&HFF)
        For Each o In opts : w.Bytes(o.Value) : Next
        Send(w)
    End Sub

    Private Shared Function LoginString(msg As Byte(), at As Integer) As String
        Dim off = BitConverter.ToUInt16(msg, at), len = BitConverter.ToUInt16(msg, at + 2)
        If len = 0 OrElse off + len * 2 > msg.Length Then Return ""
        Return Encoding.Unicode.GetString(msg, off, len * 2)
    End Function

    Private Sub Login(msg As Byte())
        Dim ver = BitConverter.ToUInt32(msg, 4)
        tdsVersion = BitConverter.GetBytes(ver).Reverse.ToArray
        ' A client version below 7.2 still gets a 7.4 LOGINACK, whereas SQL Server answers with a
        ' version the client supports.
        If tdsVersion(0) < &H72 Then tdsVersion = {&H74, 0, 0, 4}
        Dim ps = BitConverter.ToInt32(msg, 8)
        If ps >= 512 AndAlso ps <= 32767 Then packetSize = ps
        ' Neither the user name nor the password is checked, so every login is accepted and the
        ' name is only logged, unlike SQL Server authentication.
        Dim user = LoginString(msg, 40)
        Dim db = LoginString(msg, 68)
        ' When LOGIN7 names no database, master is used; SQL Server uses the login's default
        ' database instead.
        If db = "" Then db = "master"
        Dim w As New TokenWriter
        Try
            session.Open(db)
            session.LoginCatalog = session.Catalog
        Catch ex As SqlError
            w.Message(&HAA, ex.Number, 1, ex.Cls, ex.Message, "")
            w.Done(2, 0, 0)
            Send(w)
            Return
        End Try
        w.EnvChange(1, db, "master")
        ' Every database reports the same fixed collation here, while SQL Server reports the
        ' collation of the database.
        w.EnvChangeBytes(7, {&H1F, &H4, &HD0, &H0, &H34}, {}) ' Latin1_General_CI_AS-like collation
        w.Message(&HAB, 5701, 2, 0, "Changed database context to '" & db & "'.", "")
        w.LoginAck(tdsVersion)
        w.EnvChange(4, packetSize.ToString, packetSize.ToString)
        w.Done(0, 0, 0)
        Send(w)
        Console.WriteLine("login {0}: user {1}, catalog {2}", spid, user, db)
    End Sub

    ' ALL_HEADERS at the start of a batch, RPC and transaction request.
    Private Shared Function SkipHeaders(msg As Byte()) As Integer
        If msg.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(msg, 0)
        If total < 4 OrElse total > msg.Length Then Return 0
        Return total
    End Function

    Private Sub Batch(msg As Byte())
        Dim off = SkipHeaders(msg)
        Dim sql = Encoding.Unicode.GetString(msg, off, msg.Length - off)
        Dim w As New TokenWriter
        Execute(w, sql, New Dictionary(Of String, Object), False)
        Send(w)
    End Sub

    ' Runs sql and writes its results; inProc: inside an RPC (DONEINPROC tokens, DONEPROC at the end).
    Private Sub Execute(w As TokenWriter, sql As String, prms As Dictionary(Of String, Object), inProc As Boolean)
        If Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") IsNot Nothing Then Console.WriteLine("sql {0}: {1}", spid, sql)
        Dim doneTok As Byte = If(inProc, CByte(&HFF), CByte(&HFD))
        Dim wasTran = session.InTran
        Try
            Dim results = session.Run(sql, prms)
            For Each r In results
                If r.Err IsNot Nothing Then Throw r.Err
                If r.NewDatabase IsNot Nothing Then
                    w.EnvChange(1, r.NewDatabase, r.NewDatabase)
                    w.Message(&HAB, 5701, 1, 0, "Changed database context to '" & r.NewDatabase & "'.", "")
                    Continue For
                End If
                If r.Result IsNot Nothing Then
                    w.ColMetadata(r.Result.Columns)
                    If r.Result.Browse Then w.BrowseInfo(r.Result)
                    For Each row In r.Result.Rows : w.Row(r.Result.Columns, row) : Next
                    w.Done(doneTok, &H11, &HC1, r.RowCount)
                Else
                    w.Done(doneTok, If(r.RowCount >= 0, &H11, 1), &HC3, Math.Max(0, r.RowCount))
                End If
            Next
            TranEnv(w, wasTran)
            If inProc Then
                w.ReturnStatus(0)
                w.Done(&HFE, 0, &HE0, 0)
            Else
                w.Done(&HFD, 0, 0, 0)
            End If
        Catch ex As Exception
            Dim num = 50000, cls As Byte = 16
            Dim se = TryCast(ex, SqlError)
            If se IsNot Nothing Then
                num = se.Number : cls = se.Cls
            Else
                Console.Error.WriteLine("error in: {0}{1}{2}", sql, vbLf, ex)
            End If
            w.Message(&HAA, num, 1, cls, ex.Message, If(inProc, "sp_executesql", ""))
            TranEnv(w, wasTran)
            If inProc Then
                w.ReturnStatus(0)
                w.Done(&HFE, 2, &HE0, 0)
            Else
                w.Done(&HFD, 2, 0, 0)
            End If
        End Try
    End Sub

    ' Tells the client about a transaction begun or ended by the statements themselves.
    Private Sub TranEnv(w As TokenWriter, wasTran As Boolean)
        If session.InTran AndAlso Not wasTran Then
            tranId = Threading.Interlocked.Increment(nextTran)
            w.EnvChangeBytes(8, BitConverter.GetBytes(tranId), {})
        ElseIf wasTran AndAlso Not session.InTran Then
            w.EnvChangeBytes(9, {}, BitConverter.GetBytes(tranId))
        End If
    End Sub

    Private Sub Rpc(msg As Byte())
        Dim r As New TdsReader(msg, SkipHeaders(msg))
        Dim w As New TokenWriter
        Try
            Dim nameLen = r.U16
            Dim procName As String
            If nameLen = &HFFFF Then
                Dim id = r.U16
                ' Only procedure id 10 is known. Other well-known ids, such as those of sp_prepare
                ' or sp_execute, become a name like "proc11" and fail with error 2812, whereas SQL
                ' Server runs them.
                procName = If(id = 10, "sp_executesql", "proc" & id)
            Else
                procName = r.Str(nameLen)
            End If
            r.U16() ' option flags
            Dim vals As New List(Of KeyValuePair(Of String, Object))
            ' Reading stops at a 0x80 or 0xFF batch separator, so when several RPCs arrive in one
            ' message only the first is run; SQL Server runs each of them.
            While r.Pos < msg.Length AndAlso msg(r.Pos) <> &H80 AndAlso msg(r.Pos) <> &HFF
                Dim pname = r.Str(r.U8)
                r.U8() ' status flags
                vals.Add(New KeyValuePair(Of String, Object)(pname, r.TypedValue()))
            End While
            If Not String.Equals(procName, "sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                ' Any other procedure whose name starts with sp_ reports success without doing
                ' anything.
                If procName.StartsWith("sp_", StringComparison.OrdinalIgnoreCase) Then
                    w.ReturnStatus(0)
                    w.Done(&HFE, 0, &HE0, 0)
                Else
                    w.Message(&HAA, 2812, 1, 16, String.Format("Could not find stored procedure '{0}'.", procName), procName)
                    w.Done(&HFE, 2, &HE0, 0)
                End If
                Send(w)
                Return
            End If
            Dim sql = Convert.ToString(vals(0).Value)
            Dim prms As New Dictionary(Of String, Object)
            ' The second parameter, the declaration list, is skipped and the status flags are
            ' discarded. Declared types and OUTPUT markers therefore have no effect and no output
            ' values come back, unlike sp_executesql in SQL Server.
            For k = 2 To vals.Count - 1
                Dim n = vals(k).Key.ToLowerInvariant
                If Not n.StartsWith("@") Then n = "@" & n
                prms(n) = vals(k).Value
            Next
            Execute(w, sql, prms, True)
        Catch ex As Exception
            w = New TokenWriter
            w.Message(&HAA, 8009, 1, 16, "The request could not be read: " & ex.Message, "")
            w.Done(&HFE, 2, &HE0, 0)
        End Try
        Send(w)
    End Sub

    Private Sub TranManager(msg As Byte())
        Dim off = SkipHeaders(msg)
        Dim req = BitConverter.ToUInt16(msg, off)
        Dim w As New TokenWriter
        Try
            Select Case req
                Case 5 ' begin
                    session.Begin()
                    tranId = Threading.Interlocked.Increment(nextTran)
                    w.EnvChangeBytes(8, BitConverter.GetBytes(tranId), {})
                Case 7, 8 ' commit, rollback
                    If req = 7 Then session.Commit() Else session.Rollback()
                    w.EnvChangeBytes(If(req = 7, CByte(9), CByte(10)), {}, BitConverter.GetBytes(tranId))
                    ' fBeginXact: a new transaction right after
                    Dim nameLen = msg(off + 2)
                    Dim flagsAt = off + 3 + nameLen * 2
                    If flagsAt < msg.Length AndAlso (msg(flagsAt) And 1) <> 0 Then
                        session.Begin()
                        tranId = Threading.Interlocked.Increment(nextTran)
                        w.EnvChangeBytes(8, BitConverter.GetBytes(tranId), {})
                    End If
                Case Else ' save point, DTC: nothing to do
            End Select
            w.Done(&HFD, 0, 0, 0)
        Catch ex As Exception
            Dim se = TryCast(ex, SqlError)
            w.Message(&HAA, If(se Is Nothing, 50000, se.Number), 1, 16, ex.Message, "")
            w.Done(&HFD, 2, 0, 0)
        End Try
        Send(w)
    End Sub
End Class

' Reads RPC parameter values (TYPE_INFO and value).
Public Class TdsReader
    ReadOnly b As Byte()
    Public Pos As Integer
    Public Sub New(data As Byte(), start As Integer)
        b = data : Pos = start
    End Sub
    Public Function U8() As Byte
        Pos += 1 : Return b(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(b, Pos - 2)
    End Function
    Public Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(b, Pos - 4)
    End Function
    Public Function Take(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Buffer.BlockCopy(b, Pos, r, 0, n)
        Pos += n
        Return r
    End Function
    Public Function Str(chars As Integer) As String
        Dim s = Encoding.Unicode.GetString(b, Pos, chars * 2)
        Pos += chars * 2
        Return s
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(b, Pos) : Pos += 8
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        While True
            Dim n = I32()
            If n = 0 Then Exit While
            ms.Write(b, Pos, n) : Pos += n
        End While
        Return ms.ToArray
    End Function

    Private Shared Function IntOf(d As Byte()) As Object
        Select Case d.Length
            Case 1 : Return CLng(d(0))
            Case 2 : Return CLng(BitConverter.ToInt16(d, 0))
            Case 4 : Return CLng(BitConverter.ToInt32(d, 0))
            Case Else : Return BitConverter.ToInt64(d, 0)
        End Select
    End Function

    Private Shared Function DateOf(d As Byte()) As Object
        If d.Length = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d, 0)).AddMinutes(BitConverter.ToUInt16(d, 2))
        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, 4) * 10 / 3.0))
    End Function

    Public Function TypedValue() As Object
        Dim t = U8()
        Select Case t
            Case &H30, &H34, &H38, &H7F ' fixed ints
                Dim n = If(t = &H30, 1, If(t = &H34, 2, If(t = &H38, 4, 8)))
                Return IntOf(Take(n))
            Case &H32 : Return CLng(U8())
            Case &H3E : Return BitConverter.ToDouble(Take(8), 0)
            Case &H3B : Return CDbl(BitConverter.ToSingle(Take(4), 0))
            Case &H3D : Return DateOf(Take(8))
            Case &H3A : Return DateOf(Take(4))
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN BITN FLTN MONEYN DATETIMN GUID
                U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim d = Take(n)
                Select Case t
                    Case &H26 : Return IntOf(d)
                    Case &H68 : Return CLng(d(0))
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(d, 0)), BitConverter.ToDouble(d, 0))
                    Case &H6E
                        Dim v As Long = If(n = 4, BitConverter.ToInt32(d, 0), (CLng(BitConverter.ToInt32(d, 0)) << 32) Or BitConverter.ToUInt32(d, 4))
                        Return v / 10000D
                    Case &H6F : Return DateOf(d)
                    Case Else : Return New Guid(d)
                End Select
            Case &H6A, &H6C ' DECIMALN NUMERICN
                U8()
                U8()
                Dim scale = U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim d = Take(n)
                Dim m As Decimal = 0
                For k = n - 1 To 1 Step -1 : m = m * 256D + d(k) : Next
                For k = 1 To scale : m /= 10D : Next
                Return If(d(0) = 0, -m, m)
            Case &H28 ' DATEN
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim d = Take(3)
                Return New DateTime(1, 1, 1).AddDays(d(0) Or (CInt(d(1)) << 8) Or (CInt(d(2)) << 16))
            Case &H2A, &H2B ' DATETIME2N, DATETIMEOFFSETN
                Dim scale = U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim d = Take(n)
                ' For DATETIMEOFFSETN the trailing two offset bytes are dropped, so only the
                ' stored UTC date and time come back, without the offset.
                Dim tl = n - 3 - If(t = &H2B, 2, 0)
                Dim ticks As Long = 0
                For k = tl - 1 To 0 Step -1 : ticks = (ticks << 8) Or d(k) : Next
                For k = scale To 6 : ticks *= 10 : Next
                Dim days = d(tl) Or (CInt(d(tl + 1)) << 8) Or (CInt(d(tl + 2)) << 16)
                Return New DateTime(1, 1, 1).AddDays(days).AddTicks(ticks)
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR NCHAR VARCHAR CHAR
                Dim max = U16()
                Take(5)
                Dim data As Byte()
                If max = &HFFFF Then
                    data = Plp()
                Else
                    Dim n = U16()
                    data = If(n = &HFFFF, Nothing, Take(n))
                End If
                If data Is Nothing Then Return DBNull.Value
                ' VARCHAR and CHAR are decoded with one fixed code page; the collation bytes
                ' skipped by Take(5) are ignored, whereas SQL Server uses the parameter's
                ' collation.
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(data), Encoding.GetEncoding(1254).GetString(data))
            Case &HA5, &HAD ' VARBINARY BINARY
                Dim max = U16()
                Dim data As Byte()
                If max = &HFFFF Then
                    data = Plp()
                Else
                    Dim n = U16()
                    data = If(n = &HFFFF, Nothing, Take(n))
                End If
                Return If(data Is Nothing, CObj(DBNull.Value), data)
            Case &H63, &H23, &H22 ' NTEXT TEXT IMAGE
                I32()
                If t <> &H22 Then Take(5)
                Dim n = I32()
                If n = -1 Then Return DBNull.Value
                Dim data = Take(n)
                If t = &H22 Then Return data
                Return If(t = &H63, Encoding.Unicode.GetString(data), Encoding.GetEncoding(1254).GetString(data))
            Case &H1F : Return DBNull.Value
        End Select
        ' Types not listed above, such as TIME, XML, SQL_VARIANT or table-valued parameters, end
        ' here and are reported by Rpc as error 8009, although SQL Server accepts them.
        Throw New NotSupportedException("parameter type 0x" & t.ToString("X2"))
    End Function
End Class

' Builds the token stream of a reply.
Public Class TokenWriter
    ReadOnly ms As New MemoryStream
    Shared ReadOnly Collation As Byte() = {&H1F, &H4, &HD0, &H0, &H34}

    Public Function ToArray() As Byte()
        Return ms.ToArray
    End Function
    Public Sub B(v As Byte)
        ms.WriteByte(v)
    End Sub
    Public Sub Bytes(v As Byte())
        ms.Write(v, 0, v.Length)
    End Sub
    Sub U16(v As Integer)
        Bytes(BitConverter.GetBytes(CUShort(v)))
    End Sub
    Sub I32(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Sub I64(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Sub BVarChar(s As String)
        B(CByte(s.Length)) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Sub UsVarChar(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    ' A token with a 2-byte length before its body.
    Private Sub Sized(token As Byte, body As TokenWriter)
        Dim d = body.ToArray
        B(token) : U16(d.Length) : Bytes(d)
    End Sub

    Public Sub EnvChange(type As Byte, newValue As String, oldValue As String)
        Dim w As New TokenWriter
        w.B(type) : w.BVarChar(newValue) : w.BVarChar(oldValue)
        Sized(&HE3, w)
    End Sub

    Public Sub EnvChangeBytes(type As Byte, newValue As Byte(), oldValue As Byte())
        Dim w As New TokenWriter
        w.B(type) : w.B(CByte(newValue.Length)) : w.Bytes(newValue) : w.B(CByte(oldValue.Length)) : w.Bytes(oldValue)
        Sized(&HE3, w)
    End Sub

    Public Sub Message(token As Byte, number As Integer, state As Byte, cls As Byte, text As String, proc As String)
        Dim w As New TokenWriter
        ' Every message carries the same fixed server name and line number 1, where SQL Server
        ' sends its real server name and the line of the statement.
        w.I32(number) : w.B(state) : w.B(cls) : w.UsVarChar(text) : w.BVarChar("SQLSTANDIN") : w.BVarChar(proc) : w.I32(1)
        Sized(token, w)
    End Sub

    Public Sub LoginAck(ver As Byte())
        Dim w As New TokenWriter
        w.B(1) : w.Bytes(ver) : w.BVarChar("Microsoft SQL Server") : w.Bytes({14, 0, 0, 0})
        Sized(&HAD, w)
    End Sub

    Public Sub Done(status As Integer, curCmd As Integer, rows As Long)
        Done(&HFD, status, curCmd, rows)
    End Sub
    Public Sub Done(token As Byte, status As Integer, curCmd As Integer, rows As Long)
        B(token) : U16(status) : U16(curCmd) : I64(rows)
    End Sub

    Public Sub ReturnStatus(v As Integer)
        B(&H79) : I32(v)
    End Sub

    Public Sub ColMetadata(cols As List(Of ResultColumn))
        B(&H81) : U16(cols.Count)
        For Each c In cols
            Dim t = c.Type
            I32(0)
            ' Every column is marked nullable and updatable, where SQL Server reports the real
            ' nullability of each column.
            U16(1 Or &H8 Or If(t.Identity, &H10, 0))
            Select Case t.Kind
                Case ColKind.Int, ColKind.BigInt, ColKind.SmallInt, ColKind.TinyInt
                    B(&H26) : B(IntSize(t.Kind))
                Case ColKind.Bit : B(&H68) : B(1)
                Case ColKind.Flt : B(&H6D) : B(8)
                Case ColKind.Dec : B(&H6A) : B(17) : B(Math.Max(CByte(1), t.Prec)) : B(t.Scale)
                Case ColKind.DT : B(&H6F) : B(8)
                Case ColKind.Guid : B(&H24) : B(16)
                Case ColKind.Bin
                    B(&HA5) : U16(If(t.Len < 0, &HFFFF, Math.Max(1, t.Len)))
                Case Else
                    ' All integer kinds go out as INTN, dates as DATETIMN, and every other kind as
                    ' NVARCHAR with the fixed collation, instead of each column's declared type as
                    ' SQL Server reports it.
                    B(&HE7) : U16(If(t.Len < 0, &HFFFF, Math.Max(1, t.Len) * 2)) : Bytes(Collation)
            End Select
            BVarChar(If(c.Name, ""))
        Next
    End Sub

    ' TABNAME and COLINFO: the base table, column and key flag of each column, for a command builder.
    Public Sub BrowseInfo(rs As ResultSet)
        Dim t As New TokenWriter
        For Each n In rs.Tables
            t.B(1) : t.UsVarChar(n)
        Next
        Sized(&HA4, t)
        Dim c As New TokenWriter
        For k = 0 To rs.Columns.Count - 1
            Dim col = rs.Columns(k)
            c.B(CByte(k + 1)) : c.B(CByte(col.Table))
            If col.Table = 0 Then
                c.B(4)
            Else
                Dim diff = Not String.Equals(col.BaseName, col.Name, StringComparison.Ordinal)
                c.B(CByte(If(col.Type.Key, 8, 0) Or If(diff, &H20, 0)))
                If diff Then c.BVarChar(col.BaseName)
            End If
        Next
        Sized(&HA5, c)
    End Sub

    Private Shared Function IntSize(k As ColKind) As Byte
        Return If(k = ColKind.BigInt, CByte(8), If(k = ColKind.SmallInt, CByte(2), If(k = ColKind.TinyInt, CByte(1), CByte(4))))
    End Function

    Public Sub Row(cols As List(Of ResultColumn), values As Object())
        B(&HD1)
        For k = 0 To cols.Count - 1
            Value(cols(k).Type, values(k))
        Next
    End Sub

    Private Sub Value(t As ColType, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case t.Kind
            Case ColKind.Int, ColKind.BigInt, ColKind.SmallInt, ColKind.TinyInt, ColKind.Bit
                If isNull Then B(0) : Return
                Dim d = Funcs.ToDec(v).Value
                Dim n = CLng(Decimal.Truncate(d))
                Select Case t.Kind
                    Case ColKind.BigInt : B(8) : I64(n)
                    Case ColKind.Int : B(4) : I32(CInt(n))
                    Case ColKind.SmallInt : B(2) : Bytes(BitConverter.GetBytes(CShort(n)))
                    Case ColKind.TinyInt : B(1) : B(CByte(n And &HFF))
                    Case Else : B(1) : B(If(d <> 0, CByte(1), CByte(0)))
                End Select
            Case ColKind.Flt
                If isNull Then B(0) : Return
                B(8) : Bytes(BitConverter.GetBytes(CDbl(Funcs.ToDec(v).Value)))
            Case ColKind.Dec
                If isNull Then B(0) : Return
                Dim d = Math.Round(Funcs.ToDec(v).Value, t.Scale, MidpointRounding.AwayFromZero)
                ' the mantissa at the column's scale
                Dim m = Math.Abs(d)
                For k = 1 To t.Scale : m *= 10D : Next
                m = Decimal.Truncate(m)
                B(17) : B(If(d < 0, CByte(0), CByte(1)))
                Dim mb = Decimal.GetBits(m)
                I32(mb(0)) : I32(mb(1)) : I32(mb(2)) : I32(0)
            Case ColKind.DT
                Dim dt = If(isNull, Nothing, Funcs.ParseDate(v))
                If dt Is Nothing Then B(0) : Return
                Dim x = dt.Value
                Dim days = CInt((x.Date - New DateTime(1900, 1, 1)).TotalDays)
                Dim ticks = CUInt(Math.Round(x.TimeOfDay.TotalMilliseconds * 3 / 10))
                B(8) : I32(days) : Bytes(BitConverter.GetBytes(ticks))
            Case ColKind.Guid
                Dim g As Guid
                If isNull Then B(0) : Return
                If TypeOf v Is Byte() AndAlso CType(v, Byte()).Length = 16 Then
                    g = New Guid(CType(v, Byte()))
                ElseIf Not Guid.TryParse(Funcs.Str(v), g) Then
                    B(0) : Return
                End If
                B(16) : Bytes(g.ToByteArray)
            Case ColKind.Bin
                Dim data As Byte() = Nothing
                If Not isNull Then data = If(TypeOf v Is Byte(), CType(v, Byte()), Encoding.UTF8.GetBytes(Funcs.Str(v)))
                Var(t, data)
            Case Else
                Dim s = If(isNull, Nothing, Funcs.Str(v))
                If s IsNot Nothing AndAlso t.Len > 0 AndAlso s.Length > t.Len Then s = s.Substring(0, t.Len)
                Var(t, If(s Is Nothing, Nothing, Encoding.Unicode.GetBytes(s)))
        End Select
    End Sub

    Private Sub Var(t As ColType, data As Byte())
        If t.Len < 0 Then
            If data Is Nothing Then
                I64(-1) : Return
            End If
            I64(data.Length)
            If data.Length > 0 Then I32(data.Length) : Bytes(data)
            I32(0)
        Else
            If data Is Nothing Then U16(&HFFFF) : Return
            U16(data.Length) : Bytes(data)
        End If
    End Sub
End Class
