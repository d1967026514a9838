' Stand-in for Infragistics.Win.UltraWinGrid.UltraCombo: a drop-down list of a data source's rows
' (the first visible column's text, or DisplayMember) kept in an UltraGrid model.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraCombo
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly _grid As New UltraGrid()
        ''' <summary>
        ''' The inner list is always a DropDownList, so the DropDownStyle, AutoCompleteMode and
        ''' DisplayStyle properties below are stored but never applied, whereas in Infragistics the
        ''' DropDown style lets the user type free text into the combo.
        ''' </summary>
        Private WithEvents _combo As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}
        Private _filling As Boolean

        Public Event ValueChanged As EventHandler

        Public Sub New()
            Controls.Add(_combo)
            Height = _combo.Height
        End Sub

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Return _grid.DisplayLayout
            End Get
        End Property
        Public ReadOnly Property Rows As RowsCollection
            Get
                Return _grid.Rows
            End Get
        End Property
        Public Property DisplayMember As String
        Public Property ValueMember As String
        Public Property AutoCompleteMode As AutoCompleteMode
        Public Property DisplayStyle As EmbeddableElementDisplayStyle
        Public Property DropDownStyle As DropDownStyle

        Public Property DataSource As Object
            Get
                Return _grid.DataSource
            End Get
            Set(value As Object)
                _grid.DataSource = value
                Fill()
            End Set
        End Property

        Private Sub Fill()
            _filling = True
            Try
                _combo.Items.Clear()
                For Each r In _grid.Rows
                    _combo.Items.Add(TextOf(r))
                Next
            Finally
                _filling = False
            End Try
        End Sub

        Private Function TextOf(r As UltraGridRow) As String
            Dim band = r.Band
            If Not String.IsNullOrEmpty(DisplayMember) AndAlso band.Columns.Exists(DisplayMember) Then Return r.Cells(DisplayMember).Text
            Dim col = band.Columns.FirstOrDefault(Function(c) Not c.Hidden)
            Return If(col Is Nothing, "", r.Cells(col).Text)
        End Function

        Public Property SelectedRow As UltraGridRow
            Get
                Dim i = _combo.SelectedIndex
                Return If(i >= 0 AndAlso i < _grid.Rows.Count, _grid.Rows(i), Nothing)
            End Get
            Set(value As UltraGridRow)
                _combo.SelectedIndex = If(value Is Nothing, -1, _grid.Rows.List.IndexOf(value))
            End Set
        End Property

        Public Property Value As Object
            Get
                Dim r = SelectedRow
                If r Is Nothing Then Return Nothing
                If Not String.IsNullOrEmpty(ValueMember) AndAlso r.Band.Columns.Exists(ValueMember) Then Return r.Cells(ValueMember).Value
                Return TextOf(r)
            End Get
            Set(value As Object)
                For i = 0 To _grid.Rows.Count - 1
                    Dim r = _grid.Rows(i)
                    Dim v As Object = If(Not String.IsNullOrEmpty(ValueMember) AndAlso r.Band.Columns.Exists(ValueMember), r.Cells(ValueMember).Value, TextOf(r))
                    If Object.Equals(v, value) OrElse (v IsNot Nothing AndAlso value IsNot Nothing AndAlso v.ToString() = value.ToString()) Then
                        _combo.SelectedIndex = i
                        Return
                    End If
                Next
                _combo.SelectedIndex = -1
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return _combo.Text
            End Get
            Set(value As String)
                MyBase.Text = value
            End Set
        End Property

        Private Sub Combo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _combo.SelectedIndexChanged
            If _filling Then Return
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
