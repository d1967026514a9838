' The ledger (büyük defter / kebir): the journal's lines per account, filled by the adapter.
Public MustInherit Class Ledger
    Inherits Defter

    Public Sub New()
        Document_Info.Prefix = "KEB"
        Document_Info.EntriesType = DefterType.KebirDefteri
    End Sub

    Protected Overrides ReadOnly Property BookType As DefterType
        Get
            Return DefterType.KebirDefteri
        End Get
    End Property

End Class
