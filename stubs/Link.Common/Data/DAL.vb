' Stand-in for the maker's framework part Link.Common.Data.DAL: runs the given SQL through
' System.Data.SqlClient on the connection string of a connection type or a given string.
Imports System.Data.SqlClient

Namespace Link.Common.Data

    Public Class DAL

        <Flags>
        Public Enum OpenTableOptions
            Defaults = 0
            ForwardOnly = 1
            OpenSimple = 1
            [ReadOnly] = 1
            SchemaOnly = 2
            NoLock = 4
            KeepNoLocks = 4
            NoTracking = 8
            DoNotGetSchemaChanged = 16
            AllData = 31
            KeyInfoOption = 32
            CloseOnFinish = 64
        End Enum

        Private ReadOnly _connType As ConnectionTypes
        Private ReadOnly _connectionString As String
        Private _connection As SqlConnection
        Private _transaction As SqlTransaction

        Public Property CommandTimeOut As Integer = 30

        Public Sub New(ByVal connType As ConnectionTypes, Optional ByVal p1 As Boolean = False, Optional ByVal p2 As Boolean = False, Optional ByVal p3 As Boolean = False)
            _connType = connType
            _connectionString = Utils.Generics.ConnectionStrings(ConnectionStringName(connType))
        End Sub

        Public Sub New(ByVal connectionString As String, Optional ByVal p1 As Boolean = False)
            _connectionString = connectionString
        End Sub

        Public ReadOnly Property ConnectionString As String
            Get
                Return _connectionString
            End Get
        End Property

        Public ReadOnly Property Connection As SqlConnection
            Get
                If _connection Is Nothing Then _connection = New SqlConnection(_connectionString)
                Return _connection
            End Get
        End Property

        Public ReadOnly Property Transaction As SqlTransaction
            Get
                Return _transaction
            End Get
        End Property

        ' True when the connection opens. A failure on a DAL made for the company database throws
        ' "Şirket veritabanına bağlanılamadı"; one on the master database with no password set
        ' throws "SOLAR şifresi girilmeli"; any other failure gives False.
        Public Function TestConnection() As Boolean
            If _transaction IsNot Nothing OrElse Connection.State = ConnectionState.Open Then Return True
            Try
                Using conn As New SqlConnection(_connectionString)
                    conn.Open()
                End Using
                Return True
            Catch ex As Exception
                Select Case CInt(_connType)
                    Case 3
                        Throw New Exception("Şirket veritabanına bağlanılamadı", ex)
                    Case 2
                        If String.IsNullOrEmpty(New SqlConnectionStringBuilder(_connectionString).Password) Then
                            Throw New Exception("SOLAR şifresi girilmeli", ex)
                        End If
                End Select
                Return False
            End Try
        End Function

        Public Sub BeginTransaction()
            If _transaction IsNot Nothing Then Return
            If Connection.State <> ConnectionState.Open Then Connection.Open()
            _transaction = Connection.BeginTransaction()
        End Sub

        Public Sub Commit()
            If _transaction Is Nothing Then Return
            Try
                _transaction.Commit()
            Finally
                EndTransaction()
            End Try
        End Sub

        Public Sub Rollback()
            If _transaction Is Nothing Then Return
            Try
                If _transaction.Connection IsNot Nothing Then _transaction.Rollback()
            Finally
                EndTransaction()
            End Try
        End Sub

        Private Sub EndTransaction()
            _transaction.Dispose()
            _transaction = Nothing
            Connection.Close()
        End Sub

        ' Runs a call inside the open transaction, on a connection the caller opened, or else on a
        ' connection of its own, opened and closed around the call.
        Private Function Run(Of T)(ByVal sql As String, ByVal work As Func(Of SqlCommand, T)) As T
            Dim own As SqlConnection = Nothing
            Dim conn As SqlConnection = Connection
            If _transaction Is Nothing AndAlso conn.State <> ConnectionState.Open Then
                own = New SqlConnection(_connectionString)
                own.Open()
                conn = own
            End If
            Try
                Using cmd As New SqlCommand(sql, conn, _transaction)
                    cmd.CommandTimeout = CommandTimeOut
                    Return work(cmd)
                End Using
            Finally
                If own IsNot Nothing Then own.Dispose()
            End Try
        End Function

        Public Function ExecuteNonQuery(ByVal sql As String) As Integer
            Return Run(sql, Function(cmd) cmd.ExecuteNonQuery())
        End Function

        ' Nothing when no row comes back, DBNull when the value is NULL.
        Public Function ExecuteScalar(ByVal sql As String) As Object
            Return Run(sql, Function(cmd) cmd.ExecuteScalar())
        End Function

        Public Function ExecuteDataTable(ByVal sql As String) As DataTable
            Return GetDataTable(sql, "Table", OpenTableOptions.AllData)
        End Function

        Public Function ExecuteDataSet(ByVal sql As String) As DataSet
            Return Run(sql, Function(cmd)
                                Dim ds As New DataSet()
                                Using adapter As New SqlDataAdapter(cmd)
                                    adapter.Fill(ds)
                                End Using
                                Return ds
                            End Function)
        End Function

        ' SchemaOnly alone gives the columns with no rows; KeyInfoOption adds the key columns, as
        ' Update needs them. The select is kept on the table for Update.
        Public Function GetDataTable(ByVal sql As String, ByVal tableName As String, ByVal options As OpenTableOptions) As DataTable
            Return Run(sql, Function(cmd)
                                Dim dt As New DataTable(If(String.IsNullOrEmpty(tableName), "Table", tableName))
                                Using adapter As New SqlDataAdapter(cmd)
                                    If (options And OpenTableOptions.SchemaOnly) <> 0 AndAlso (options And OpenTableOptions.ForwardOnly) = 0 Then
                                        adapter.FillSchema(dt, SchemaType.Source)
                                    Else
                                        If (options And OpenTableOptions.KeyInfoOption) <> 0 Then adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                                        adapter.Fill(dt)
                                    End If
                                End Using
                                dt.ExtendedProperties("SelectCommand") = sql
                                Return dt
                            End Function)
        End Function

        ' Writes the table's changes back through commands built from the select that loaded it.
        Public Function Update(ByVal table As DataTable) As Integer
            Dim sql As String = CStr(table.ExtendedProperties("SelectCommand"))
            If String.IsNullOrEmpty(sql) Then sql = "SELECT * FROM " & table.TableName
            Return Run(sql, Function(cmd)
                                Using adapter As New SqlDataAdapter(cmd), builder As New SqlCommandBuilder(adapter)
                                    adapter.InsertCommand = builder.GetInsertCommand()
                                    adapter.UpdateCommand = builder.GetUpdateCommand()
                                    adapter.DeleteCommand = builder.GetDeleteCommand()
                                    For Each c As SqlCommand In {adapter.InsertCommand, adapter.UpdateCommand, adapter.DeleteCommand}
                                        c.Transaction = _transaction
                                        c.CommandTimeout = CommandTimeOut
                                    Next
                                    Return adapter.Update(table)
                                End Using
                            End Function)
        End Function

    End Class

End Namespace
