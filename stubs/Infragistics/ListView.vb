' Stand-in for Infragistics.Win.UltraWinListView (UltraListView and UltraListViewItem), built on ListView.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Infragistics.Win.UltraWinListView

    ''' <summary>
    ''' Imitates the Infragistics list view on a WinForms ListView fixed in details mode with one
    ''' headerless column sized to the control, where the settings objects only hold Infragistics
    ''' options and only the check-box style reaches the base control.
    ''' </summary>
    Public Enum UltraListViewStyle
        List = 0
        Details
        Icons
        LargeIcons
        Thumbnails
        Tiles
    End Enum

    Public Enum CheckBoxStyle
        None = 0
        CheckBox
        RadioButton
    End Enum

    Public Enum ColumnAutoSizeMode
        None = 0
        Header
        VisibleItems
        AllItems
        VisibleItemsAndHeader
        AllItemsAndHeader
    End Enum

    Public Enum AutoFitColumns
        None = 0
        ResizeAllColumns
        ResizeAllColumnsProportionally
    End Enum

    Public Class UltraListViewItem
        Inherits ListViewItem

        ''' <summary>
        ''' The appearance argument is ignored in this stub, while Infragistics applies it to the
        ''' item.
        ''' </summary>
        Public Sub New(value As Object, subItemValues As Object(), appearance As Appearance)
            MyBase.New(If(value, "").ToString())
            If subItemValues IsNot Nothing Then
                For Each v In subItemValues
                    SubItems.Add(If(v, "").ToString())
                Next
            End If
        End Sub

        Public Property Key As String
            Get
                Return Name
            End Get
            Set(value As String)
                Name = value
            End Set
        End Property

        Public Property CheckState As CheckState
            Get
                Return If(Checked, CheckState.Checked, CheckState.Unchecked)
            End Get
            Set(value As CheckState)
                Checked = (value = CheckState.Checked)
            End Set
        End Property
    End Class

    Public Class UltraListViewMainColumn
        Public Property AutoSizeMode As ColumnAutoSizeMode
    End Class

    Public Class UltraListViewDetailsSettings
        Private ReadOnly _owner As UltraListView
        Private _checkBoxStyle As CheckBoxStyle

        Friend Sub New(owner As UltraListView)
            _owner = owner
        End Sub

        Public Property AllowColumnMoving As Boolean
        Public Property AutoFitColumns As AutoFitColumns
        Public Property ColumnAutoSizeMode As ColumnAutoSizeMode
        Public Property ColumnHeaderBorderStyle As UIElementBorderStyle
        Public Property ImageSize As Size

        Public Property CheckBoxStyle As CheckBoxStyle
            Get
                Return _checkBoxStyle
            End Get
            Set(value As CheckBoxStyle)
                _checkBoxStyle = value
                _owner.CheckBoxes = (value <> CheckBoxStyle.None)
            End Set
        End Property
    End Class

    ' A details list with one column that spans the control.
    Public Class UltraListView
        Inherits ListView
        Implements ISupportInitialize

        Private _view As UltraListViewStyle

        Public Sub New()
            ViewSettingsDetails = New UltraListViewDetailsSettings(Me)
            MyBase.View = System.Windows.Forms.View.Details
            HeaderStyle = ColumnHeaderStyle.None
            FullRowSelect = True
            Columns.Add("", 100)
        End Sub

        Public ReadOnly Property MainColumn As New UltraListViewMainColumn()
        Public ReadOnly Property ViewSettingsDetails As UltraListViewDetailsSettings

        Public Shadows Property View As UltraListViewStyle
            Get
                Return _view
            End Get
            Set(value As UltraListViewStyle)
                _view = value
                ' Icons, LargeIcons, Thumbnails and Tiles all become LargeIcon in this stub,
                ' unlike Infragistics, which shows each of these styles in its own way.
                MyBase.View = If(value = UltraListViewStyle.Details, System.Windows.Forms.View.Details,
                              If(value = UltraListViewStyle.List, System.Windows.Forms.View.List, System.Windows.Forms.View.LargeIcon))
            End Set
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            If Columns.Count > 0 Then Columns(0).Width = Math.Max(50, ClientSize.Width - 4)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
