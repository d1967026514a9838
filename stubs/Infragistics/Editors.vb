' Stand-in for Infragistics.Win.UltraWinEditors (UltraTextEditor with editor buttons, UltraComboEditor, UltraCheckEditor,
' UltraOptionSet, UltraDateTimeEditor), built on TextBox, ComboBox, CheckBox,
' RadioButtons and DateTimePicker.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Infragistics.Win.Misc

Namespace Infragistics.Win.UltraWinEditors

    Public MustInherit Class EditorButtonBase
        Public Property Key As String
        Public Property Tag As Object
        Public Property Enabled As Boolean = True
        Friend Owner As EditorButtonsCollection
        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.OnChanged()
        End Sub
    End Class

    Public Class EditorButton
        Inherits EditorButtonBase

        Private _text As String
        Private _visible As Boolean = True
        Private _width As Integer
        Private WithEvents _appearance As Appearance

        Public Sub New()
        End Sub
        Public Sub New(key As String)
            Me.Key = key
        End Sub

        ''' <summary>
        ''' This style is stored but never read in this stub, since every button is drawn with
        ''' FlatStyle.System, unlike Infragistics, where it sets how the editor button is drawn.
        ''' </summary>
        Public Property ButtonStyle As UIElementButtonStyle

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : Changed()
            End Set
        End Property

        Public Property Appearance As Appearance
            Get
                If _appearance Is Nothing Then _appearance = New Appearance()
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = value : Changed()
            End Set
        End Property

        Private Sub AppearanceChanged(sender As Object, e As EventArgs) Handles _appearance.Changed
            Changed()
        End Sub
    End Class

    Public Class EditorButtonsCollection
        Inherits KeyedItems(Of EditorButtonBase)

        Protected Overrides Function KeyOf(item As EditorButtonBase) As String
            Return item.Key
        End Function

        Friend Event ItemsChanged As EventHandler

        Public Overloads Function Add(key As String) As EditorButton
            Dim b As New EditorButton(key)
            Add(b)
            Return b
        End Function

        Friend Sub OnChanged()
            RaiseEvent ItemsChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As EditorButtonBase)
            item.Owner = Me
            MyBase.InsertItem(index, item)
            OnChanged()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            OnChanged()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            OnChanged()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As EditorButtonBase)
            item.Owner = Me
            MyBase.SetItem(index, item)
            OnChanged()
        End Sub
    End Class

    Public Class EditorButtonEventArgs
        Inherits EventArgs
        Public Sub New(button As EditorButtonBase, context As Object)
            Me.Button = button
            Me.Context = context
        End Sub
        Public ReadOnly Property Button As EditorButtonBase
        Public ReadOnly Property Context As Object
    End Class

    Public Delegate Sub EditorButtonEventHandler(sender As Object, e As EditorButtonEventArgs)

    ' A TextBox whose editor buttons are Buttons docked inside it.
    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize

        Private ReadOnly _link As AppearanceLink
        Private WithEvents _right As New EditorButtonsCollection()
        Private WithEvents _left As New EditorButtonsCollection()

        Public Event EditorButtonClick As EditorButtonEventHandler
        Public Event ValueChanged As EventHandler

        Public Sub New()
            _link = New AppearanceLink(Sub(a)
                                           a.ApplyTo(Me)
                                           Dim h = a.TextHAlign
                                           If h <> HAlign.Default Then TextAlign = If(h = HAlign.Right, HorizontalAlignment.Right, If(h = HAlign.Center, HorizontalAlignment.Center, HorizontalAlignment.Left))
                                       End Sub)
        End Sub

        ''' <summary>
        ''' This is stored but never applied in this stub, unlike Infragistics, where it chooses the
        ''' visual style the editor is drawn with.
        ''' </summary>
        Public Property DisplayStyle As EmbeddableElementDisplayStyle

        Public Property Appearance As Appearance
            Get
                Return _link.Appearance
            End Get
            Set(value As Appearance)
                _link.Appearance = value
            End Set
        End Property

        Public ReadOnly Property ButtonsRight As EditorButtonsCollection
            Get
                Return _right
            End Get
        End Property

        Public ReadOnly Property ButtonsLeft As EditorButtonsCollection
            Get
                Return _left
            End Get
        End Property

        Public Overridable Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse TypeOf value Is DBNull, "", value.ToString())
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnEditorButtonClick(e As EditorButtonEventArgs)
            RaiseEvent EditorButtonClick(Me, e)
        End Sub

        Private Sub ButtonsChanged(sender As Object, e As EventArgs) Handles _right.ItemsChanged, _left.ItemsChanged
            For Each c In Controls.OfType(Of Button)().ToList()
                Controls.Remove(c)
                c.Dispose()
            Next
            AddButtons(_left, DockStyle.Left)
            AddButtons(_right, DockStyle.Right)
        End Sub

        Private Sub AddButtons(buttons As EditorButtonsCollection, side As DockStyle)
            ' Docked controls added last sit outermost, so they are added in reverse.
            For i = buttons.Count - 1 To 0 Step -1
                Dim eb = buttons(i)
                Dim b = TryCast(eb, EditorButton)
                If b IsNot Nothing AndAlso Not b.Visible Then Continue For
                Dim btn As New Button() With {.Dock = side, .Tag = eb, .Enabled = eb.Enabled, .TabStop = False,
                                              .Cursor = Cursors.Default, .Padding = Padding.Empty, .FlatStyle = FlatStyle.System}
                btn.Width = If(b IsNot Nothing AndAlso b.Width > 0, b.Width, 18)
                If b IsNot Nothing Then
                    btn.Text = If(b.Text, "")
                    If b.Appearance.ImageAsImage IsNot Nothing Then btn.Image = b.Appearance.ImageAsImage
                    If btn.Text = "" AndAlso btn.Image Is Nothing Then btn.Text = "..."
                End If
                AddHandler btn.Click, Sub(s, ev) OnEditorButtonClick(New EditorButtonEventArgs(DirectCast(DirectCast(s, Button).Tag, EditorButtonBase), Me))
                Controls.Add(btn)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' A ComboBox whose entries are the ValueListItems of its ValueList.
    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize

        Private WithEvents _items As ValueListItemsCollection
        Private _valueList As New ValueList()
        Private _style As DropDownStyle = DropDownStyle.DropDown
        Private _dataSource As Object
        Private _syncing As Boolean
        Private ReadOnly _link As AppearanceLink

        Public Event ValueChanged As EventHandler
        Public Event SelectionChanged As EventHandler

        Public Sub New()
            _items = _valueList.ValueListItems
            _link = New AppearanceLink(Sub(a) a.ApplyTo(Me))
        End Sub

        ''' <summary>
        ''' This is stored but never applied in this stub, unlike Infragistics, where it chooses the
        ''' visual style the editor is drawn with.
        ''' </summary>
        Public Property DisplayStyle As EmbeddableElementDisplayStyle

        Public Property Appearance As Appearance
            Get
                Return _link.Appearance
            End Get
            Set(value As Appearance)
                _link.Appearance = value
            End Set
        End Property

        Public Shadows Property DropDownStyle As DropDownStyle
            Get
                Return _style
            End Get
            Set(value As DropDownStyle)
                _style = value
                MyBase.DropDownStyle = If(value = DropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        ''' <summary>
        ''' This is kept only in a field and never passed to the underlying ComboBox, so typing gets
        ''' no completion in this stub, unlike Infragistics, where it makes the editor suggest or
        ''' append matching items.
        ''' </summary>
        Public Shadows Property AutoCompleteMode As AutoCompleteMode
            Get
                Return _autoComplete
            End Get
            Set(value As AutoCompleteMode)
                _autoComplete = value
            End Set
        End Property
        Private _autoComplete As AutoCompleteMode

        Public Property ValueList As ValueList
            Get
                Return _valueList
            End Get
            Set(value As ValueList)
                _valueList = If(value, New ValueList())
                _items = _valueList.ValueListItems
                SyncItems()
            End Set
        End Property

        Public Shadows ReadOnly Property Items As ValueListItemsCollection
            Get
                Return _items
            End Get
        End Property

        ' A DataTable, DataView or list fills the items from ValueMember and DisplayMember.
        Public Shadows Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                FillFromDataSource()
            End Set
        End Property

        Public Shadows Property DisplayMember As String
            Get
                Return _displayMember
            End Get
            Set(value As String)
                _displayMember = value
                FillFromDataSource()
            End Set
        End Property
        Private _displayMember As String

        Public Shadows Property ValueMember As String
            Get
                Return _valueMember
            End Get
            Set(value As String)
                _valueMember = value
                FillFromDataSource()
            End Set
        End Property
        Private _valueMember As String

        Private Sub FillFromDataSource()
            If _dataSource Is Nothing Then Return
            Dim list As IEnumerable = Nothing
            If TypeOf _dataSource Is DataTable Then
                list = DirectCast(_dataSource, DataTable).DefaultView
            ElseIf TypeOf _dataSource Is DataSet AndAlso DirectCast(_dataSource, DataSet).Tables.Count > 0 Then
                list = DirectCast(_dataSource, DataSet).Tables(0).DefaultView
            Else
                list = TryCast(_dataSource, IEnumerable)
            End If
            If list Is Nothing Then Return
            _items.Clear()
            For Each row In list
                Dim v = Member(row, _valueMember)
                Dim t = Member(row, If(String.IsNullOrEmpty(_displayMember), _valueMember, _displayMember))
                _items.Add(New ValueListItem(v, If(t Is Nothing OrElse TypeOf t Is DBNull, "", t.ToString())) With {.Tag = row})
            Next
        End Sub

        Private Shared Function Member(row As Object, name As String) As Object
            If String.IsNullOrEmpty(name) Then
                If TypeOf row Is DataRowView Then Return DirectCast(row, DataRowView)(0)
                Return row
            End If
            If TypeOf row Is DataRowView Then Return DirectCast(row, DataRowView)(name)
            Dim p = TypeDescriptor.GetProperties(row)(name)
            Return If(p Is Nothing, row, p.GetValue(row))
        End Function

        Private Sub ItemsChanged(sender As Object, e As EventArgs) Handles _items.Changed
            SyncItems()
        End Sub

        Private Sub SyncItems()
            Dim selected = If(MyBase.SelectedIndex >= 0, MyBase.SelectedItem, Nothing)
            _syncing = True
            Try
                BeginUpdate()
                MyBase.Items.Clear()
                For Each i In _items
                    MyBase.Items.Add(i)
                Next
                If selected IsNot Nothing AndAlso _items.Contains(DirectCast(selected, ValueListItem)) Then MyBase.SelectedItem = selected
                EndUpdate()
            Finally
                _syncing = False
            End Try
        End Sub

        Public Shadows Property SelectedItem As ValueListItem
            Get
                Return TryCast(MyBase.SelectedItem, ValueListItem)
            End Get
            Set(value As ValueListItem)
                If value Is Nothing Then MyBase.SelectedIndex = -1 Else MyBase.SelectedItem = value
            End Set
        End Property

        ' The selected item's data value; with no item matching, the typed text (DropDown) or Nothing.
        Public Overridable Property Value As Object
            Get
                Dim item = SelectedItem
                If item IsNot Nothing Then Return item.DataValue
                If _style <> DropDownStyle.DropDownList AndAlso Text <> "" Then Return Text
                Return Nothing
            End Get
            Set(value As Object)
                Dim item = If(value Is Nothing OrElse TypeOf value Is DBNull, Nothing, _items.ValueListItemFromValue(value))
                If item IsNot Nothing Then
                    MyBase.SelectedItem = item
                Else
                    MyBase.SelectedIndex = -1
                    If _style <> DropDownStyle.DropDownList Then Text = If(value Is Nothing OrElse TypeOf value Is DBNull, "", value.ToString())
                End If
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If _syncing Then Return
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If Not _syncing AndAlso _style <> DropDownStyle.DropDownList AndAlso MyBase.SelectedIndex < 0 Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraCheckEditor
        Inherits CheckBox
        Implements ISupportInitialize

        Private ReadOnly _link As AppearanceLink

        Public Sub New()
            _link = New AppearanceLink(Sub(a) a.ApplyTo(Me))
        End Sub

        Public Property Appearance As Appearance
            Get
                Return _link.Appearance
            End Get
            Set(value As Appearance)
                _link.Appearance = value
            End Set
        End Property

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' A panel of RadioButtons, one for each ValueListItem.
    Public Class UltraOptionSet
        Inherits Panel
        Implements ISupportInitialize

        Private WithEvents _items As New ValueListItemsCollection()
        Private _checked As Integer = -1
        Private _border As UIElementBorderStyle

        Public Event ValueChanged As EventHandler

        Public Property ItemSpacingHorizontal As Integer

        Public Shadows Property BorderStyle As UIElementBorderStyle
            Get
                Return _border
            End Get
            Set(value As UIElementBorderStyle)
                _border = value
                MyBase.BorderStyle = AppearanceLink.Border(value)
            End Set
        End Property

        Public ReadOnly Property Items As ValueListItemsCollection
            Get
                Return _items
            End Get
        End Property

        Public Property CheckedIndex As Integer
            Get
                Return _checked
            End Get
            Set(value As Integer)
                If value = _checked Then Return
                _checked = value
                For Each rb In Controls.OfType(Of RadioButton)()
                    rb.Checked = (CInt(rb.Tag) = value)
                Next
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub ItemsChanged(sender As Object, e As EventArgs) Handles _items.Changed
            Controls.Clear()
            For i = 0 To _items.Count - 1
                Dim rb As New RadioButton() With {.Text = _items(i).DisplayText, .Tag = i, .Checked = (i = _checked)}
                AddHandler rb.CheckedChanged, Sub(s, ev)
                                                  Dim r = DirectCast(s, RadioButton)
                                                  If r.Checked Then CheckedIndex = CInt(r.Tag)
                                              End Sub
                Controls.Add(rb)
            Next
            PerformLayout()
        End Sub

        ' The buttons side by side.
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim x = 2
            For Each rb In Controls.OfType(Of RadioButton)()
                rb.Bounds = New Rectangle(x, 0, TextRenderer.MeasureText(rb.Text, Font).Width + 22, Math.Max(ClientSize.Height, 15))
                x += rb.Width + Math.Max(ItemSpacingHorizontal, 4)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' A DateTimePicker whose value may be empty (Nothing).
    Public Class UltraDateTimeEditor
        Inherits DateTimePicker
        Implements ISupportInitialize

        Private _null, _raisingNull As Boolean
        Private _readOnly As Boolean

        ''' <summary>
        ''' This is stored but never applied in this stub, unlike Infragistics, where it chooses the
        ''' visual style the editor is drawn with.
        ''' </summary>
        Public Property DisplayStyle As EmbeddableElementDisplayStyle

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub

        Public Shadows Property Value As Object
            Get
                If _null Then Return Nothing
                Return MyBase.Value
            End Get
            Set(value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                    _null = True
                    ShowEmpty(True)
                    _raisingNull = True
                    OnValueChanged(EventArgs.Empty)
                    _raisingNull = False
                Else
                    _null = False
                    ShowEmpty(False)
                    Dim d = CDate(value)
                    If d < MinDate Then d = MinDate
                    If d > MaxDate Then d = MaxDate
                    If MyBase.Value = d Then OnValueChanged(EventArgs.Empty) Else MyBase.Value = d
                End If
            End Set
        End Property

        Public Property DateTime As Date
            Get
                Return MyBase.Value
            End Get
            Set(value As Date)
                Me.Value = value
            End Set
        End Property

        Public ReadOnly Property IsDateValid As Boolean
            Get
                Return Not _null
            End Get
        End Property

        ''' <summary>
        ''' Setting this disables the picker in this stub, which greys it out and stops it taking
        ''' focus, unlike Infragistics, where a read-only editor stays enabled and only refuses
        ''' changes to its value.
        ''' </summary>
        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                _readOnly = value
                MyBase.Enabled = Not value
            End Set
        End Property

        Protected Overrides Sub OnValueChanged(eventargs As EventArgs)
            If Not _raisingNull Then
                _null = False
                ShowEmpty(False)
            End If
            MyBase.OnValueChanged(eventargs)
        End Sub

        ' An empty value shows no date.
        Private Sub ShowEmpty(empty As Boolean)
            If empty Then
                CustomFormat = " "
                Format = DateTimePickerFormat.Custom
            ElseIf Format = DateTimePickerFormat.Custom AndAlso CustomFormat = " " Then
                Format = DateTimePickerFormat.Short
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
