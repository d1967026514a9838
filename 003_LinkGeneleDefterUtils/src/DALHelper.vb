Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Link.Common.Data

' Runs SQL with named parameters on a DAL: Parameters("name") = value goes out as @name, on the
' DAL's connection and inside its open transaction (or the one given to Transaction).
Public Class DALHelper

    ' Parameter values by name (no "@"), names compared case-insensitively as SQL Server does.
    Public Class ParameterCollection
        Private ReadOnly _items As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public Property Item(ByVal name As String) As Object
            Get
                Dim v As Object = Nothing
                _items.TryGetValue(name.TrimStart("@"c), v)
                Return v
            End Get
            Set(value As Object)
                ' Setting Nothing keeps the entry, and it is sent as DBNull.
                _items(name.TrimStart("@"c)) = value
            End Set
        End Property

        Public Sub Clear()
            _items.Clear()
        End Sub


        Friend ReadOnly Property Items As Dictionary(Of String, Object)
            Get
                Return _items
            End Get
        End Property
    End Class

    Private ReadOnly _dal As DAL
    Private _transaction As SqlTransaction
    Public ReadOnly Parameters As New ParameterCollection

    Public Sub New(ByVal dal As DAL)
        _dal = dal
    End Sub

    Public ReadOnly Property Dal As DAL
        Get
            Return _dal
        End Get
    End Property

    Public Property Transaction As SqlTransaction
        Get
            ' one committed or rolled back through the DAL is over
            If _transaction IsNot Nothing AndAlso _transaction.Connection Is Nothing Then _transaction = Nothing
            ' An explicit transaction wins over the DAL's own.
            Return If(_transaction, _dal.Transaction)
        End Get
        Set(value As SqlTransaction)
            _transaction = value
        End Set
    End Property

    Public Sub BeginTransaction()
        ' Started on the DAL, so the Transaction getter picks it up through _dal.Transaction.
        _dal.BeginTransaction()
    End Sub

    Public Sub Commit()
        _dal.Commit()
        ' Also drops an explicitly set transaction, since the DAL's commit or rollback has ended
        ' it.
        _transaction = Nothing
    End Sub

    Public Sub Rollback()
        _dal.Rollback()
        _transaction = Nothing
    End Sub

    ' A command carrying the parameters the SQL names.
    Private Function CreateCommand(ByVal sql As String, ByVal conn As SqlConnection) As SqlCommand
        Dim tr = Transaction
        ' Runs on the transaction's connection when there is one, even if it is not
        ' _dal.Connection.
        Dim cmd As New SqlCommand(sql, If(tr IsNot Nothing AndAlso tr.Connection IsNot Nothing, tr.Connection, conn), tr)
        cmd.CommandTimeout = _dal.CommandTimeOut
        For Each p In Parameters.Items
            ' Only parameters the SQL names are added. The lookahead stops a shorter name matching
            ' a longer one: with both batch and batchID set and SQL naming only @batchID, only
            ' batchID is added.
            If Regex.IsMatch(sql, "@" & Regex.Escape(p.Key) & "(?![A-Za-z0-9_])", RegexOptions.IgnoreCase) Then
                Dim v = p.Value
                ' Enum values are sent as their Int32 value.
                If TypeOf v Is [Enum] Then v = Convert.ToInt32(v)
                ' Nothing becomes DBNull; AddWithValue infers the SQL type from the .NET value.
                cmd.Parameters.AddWithValue("@" & p.Key, If(v, DBNull.Value))
            End If
        Next
        Return cmd
    End Function

    Private Function Run(Of T)(ByVal sql As String, ByVal work As Func(Of SqlCommand, T)) As T
        Dim conn = _dal.Connection
        Dim opened = False
        ' Opens the connection only outside a transaction and only when it is closed, and closes
        ' only what it opened, so a connection the caller left open stays open.
        If Transaction Is Nothing AndAlso conn.State <> ConnectionState.Open Then
            conn.Open()
            opened = True
        End If
        Try
            Using cmd = CreateCommand(sql, conn)
                Return work(cmd)
            End Using
        Finally
            If opened Then conn.Close()
        End Try
    End Function

    Public Function ExecuteNonQuery(ByVal sql As String) As Integer
        Return Run(sql, Function(cmd) cmd.ExecuteNonQuery())
    End Function

    ' Nothing when no row comes back, DBNull when the value is NULL.
    Public Function ExecuteScalar(ByVal sql As String) As Object
        Return Run(sql, Function(cmd) cmd.ExecuteScalar())
    End Function

    Public Function ExecuteDataTable(ByVal sql As String, Optional ByVal tableName As String = "") As DataTable
        Return Run(sql, Function(cmd)
                            ' Named "Table" when no table name is given.
                            Dim dt As New DataTable(If(String.IsNullOrEmpty(tableName), "Table", tableName))
                            Using da As New SqlDataAdapter(cmd)
                                da.Fill(dt)
                            End Using
                            Return dt
                        End Function)
    End Function

End Class
