' Stand-in support for the Infragistics controls: the keyed collections they share (editor buttons,
' explorer bar groups and items, status panels, tabs, toolbars, grid summaries), looked up by key without case.
Namespace Infragistics.Win

    Public MustInherit Class KeyedItems(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Protected MustOverride Function KeyOf(item As T) As String

        Default Public Overloads ReadOnly Property Item(key As String) As T
            Get
                For Each i In Me
                    If String.Equals(KeyOf(i), key, StringComparison.OrdinalIgnoreCase) Then Return i
                Next
                Throw New ArgumentException("Key not found: " & key, NameOf(key))
            End Get
        End Property

        Public Function Exists(key As String) As Boolean
            Return Me.Any(Function(i) String.Equals(KeyOf(i), key, StringComparison.OrdinalIgnoreCase))
        End Function

    End Class

End Namespace
