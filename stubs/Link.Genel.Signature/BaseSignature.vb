' Stand-in for the signature library's settings table type: the SIN rows that a company's signature settings come from.
Namespace Link.Genel.Signature

    Public Class BaseSignature
        Public ReadOnly Property Table As DataTable

        Public Sub New(ByVal table As DataTable)
            Me.Table = table
        End Sub

        Public ReadOnly Property Rows As DataRowCollection
            Get
                Return Table.Rows
            End Get
        End Property

        Public ReadOnly Property Columns As DataColumnCollection
            Get
                Return Table.Columns
            End Get
        End Property

        Public Shared Widening Operator CType(ByVal table As DataTable) As BaseSignature
            Return If(table Is Nothing, Nothing, New BaseSignature(table))
        End Operator
    End Class

End Namespace
