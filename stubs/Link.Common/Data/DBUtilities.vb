' Stand-in for the maker's framework part Link.Common.Data.DBUtilities: the current date and time.
Namespace Link.Common.Data
    Public Class DBUtilities
        Public Shared ReadOnly Property Now As DateTime
            Get
                Return DateTime.Now
            End Get
        End Property
    End Class
End Namespace
