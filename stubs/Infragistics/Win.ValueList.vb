' Stand-in for Infragistics.Win's ValueList, ValueListItem, ValueListsCollection and UIElement.
Imports System.Drawing

Namespace Infragistics.Win

    Public Class ValueListItem
        Public Sub New()
        End Sub
        Public Sub New(dataValue As Object)
            Me.DataValue = dataValue
        End Sub
        Public Sub New(dataValue As Object, displayText As String)
            Me.DataValue = dataValue
            Me.DisplayText = displayText
        End Sub
        Public Property DataValue As Object
        Private _text As String
        Public Property DisplayText As String
            Get
                Return If(_text, If(DataValue Is Nothing, "", DataValue.ToString()))
            End Get
            Set(value As String)
                _text = value
            End Set
        End Property
        Public Property Tag As Object
        Public Property Appearance As New Appearance()
        Public ReadOnly Property Index As Integer
            Get
                Return If(Owner Is Nothing, -1, Owner.IndexOf(Me))
            End Get
        End Property
        Friend Owner As ValueListItemsCollection
        Public Overrides Function ToString() As String
            Return DisplayText
        End Function
    End Class

    Public Class ValueListItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of ValueListItem)
        Public Event Changed As EventHandler

        Public Overloads Function Add(dataValue As Object, displayText As String) As ValueListItem
            Dim item As New ValueListItem(dataValue, displayText)
            Add(item)
            Return item
        End Function
        Public Overloads Function Add(dataValue As Object) As ValueListItem
            Dim item As New ValueListItem(dataValue)
            Add(item)
            Return item
        End Function
        Public Overloads Sub Add(item As ValueListItem)
            MyBase.Add(item)
        End Sub
        Public Sub AddRange(items As ValueListItem())
            For Each i In items
                Add(i)
            Next
        End Sub
        Public Shadows Function GetEnumerator() As ValueListItemEnumerator
            Return New ValueListItemEnumerator(MyBase.GetEnumerator())
        End Function
        Public Function ValueListItemFromValue(value As Object) As ValueListItem
            For Each i In Me
                If SameValue(i.DataValue, value) Then Return i
            Next
            Return Nothing
        End Function

        ' Equal values, an enum member and its number, or numbers of different types are the same value.
        Private Shared Function SameValue(a As Object, b As Object) As Boolean
            If Object.Equals(a, b) Then Return True
            If a Is Nothing OrElse b Is Nothing OrElse TypeOf a Is DBNull OrElse TypeOf b Is DBNull Then Return False
            Dim x = Number(a), y = Number(b)
            If x.HasValue AndAlso y.HasValue Then Return x.Value = y.Value
            Return a.ToString() = b.ToString()
        End Function

        Private Shared Function Number(v As Object) As Decimal?
            If TypeOf v Is [Enum] Then Return Convert.ToDecimal(Convert.ChangeType(v, [Enum].GetUnderlyingType(v.GetType())))
            Select Case Type.GetTypeCode(v.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return Convert.ToDecimal(v)
            End Select
            Return Nothing
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As ValueListItem)
            item.Owner = Me
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As ValueListItem)
            item.Owner = Me
            MyBase.SetItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ValueListItemEnumerator
        Implements IEnumerator(Of ValueListItem)
        Private ReadOnly _inner As IEnumerator(Of ValueListItem)
        Friend Sub New(inner As IEnumerator(Of ValueListItem))
            _inner = inner
        End Sub
        Public ReadOnly Property Current As ValueListItem Implements IEnumerator(Of ValueListItem).Current
            Get
                Return _inner.Current
            End Get
        End Property
        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return _inner.Current
            End Get
        End Property
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Return _inner.MoveNext()
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            _inner.Reset()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            _inner.Dispose()
        End Sub
    End Class

    Public Enum ValueListDisplayStyle
        [Default] = 0
        DisplayText
        DataValue
        Picture
        DisplayTextAndPicture
    End Enum

    Public Class ValueList
        Implements IEnumerable
        Public Sub New()
        End Sub
        Public Sub New(key As String)
            Me.Key = key
        End Sub
        Public Property Key As String
        Public Property DisplayStyle As ValueListDisplayStyle
        Public Property Tag As Object
        Public ReadOnly Property ValueListItems As New ValueListItemsCollection()

        ' The text shown for a data value: the matching item's text, else the value itself.
        Public Function GetText(dataValue As Object) As String
            Dim item = ValueListItems.ValueListItemFromValue(dataValue)
            If item IsNot Nothing Then Return item.DisplayText
            Return If(dataValue Is Nothing OrElse TypeOf dataValue Is DBNull, "", dataValue.ToString())
        End Function

        Public Function FindByDataValue(dataValue As Object) As ValueListItem
            Return ValueListItems.ValueListItemFromValue(dataValue)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return ValueListItems.GetEnumerator()
        End Function
    End Class

    Public Class ValueListsCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, ValueList)
        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub
        Protected Overrides Function GetKeyForItem(item As ValueList) As String
            Return If(item.Key, "")
        End Function
        ' A list added again under its key (a grid formatted on each refresh) takes the old one's place.
        Public Overloads Function Add(key As String) As ValueList
            Dim vl As New ValueList(key)
            If Contains(key) Then Remove(key)
            MyBase.Add(vl)
            Return vl
        End Function
        Public Overloads Function Add(vl As ValueList) As ValueList
            MyBase.Add(vl)
            Return vl
        End Function
        Public Function Exists(key As String) As Boolean
            Return Contains(key)
        End Function
    End Class

    ' A hit-test result: an element with its rectangle, its parent and the objects it stands for.
    Public Class UIElement
        Private ReadOnly _contexts As New List(Of Object)
        Public Sub New(parent As UIElement, rect As Rectangle, ParamArray contexts As Object())
            Me.Parent = parent
            Me.Rect = rect
            _contexts.AddRange(contexts)
        End Sub
        Public ReadOnly Property Parent As UIElement
        Public ReadOnly Property Rect As Rectangle
        ''' <summary>
        ''' Gives this element when the point lies in its rectangle and Nothing otherwise, never a
        ''' child, because this stub keeps no child elements; Infragistics instead returns the
        ''' innermost descendant element under the point.
        ''' </summary>
        Public Overridable Function ElementFromPoint(pt As Point) As UIElement
            Return If(Rect.Contains(pt), Me, Nothing)
        End Function
        Public Function GetAncestor(type As Type) As UIElement
            Dim e = Me
            While e IsNot Nothing
                If type.IsInstanceOfType(e) Then Return e
                e = e.Parent
            End While
            Return Nothing
        End Function
        Public Function GetContext(type As Type) As Object
            Dim e = Me
            While e IsNot Nothing
                For Each c In e._contexts
                    If c IsNot Nothing AndAlso type.IsInstanceOfType(c) Then Return c
                Next
                e = e.Parent
            End While
            Return Nothing
        End Function
    End Class

End Namespace
