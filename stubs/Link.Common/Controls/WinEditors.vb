' Stand-in for the maker's framework part Link.Common.Controls.WinEditors / WinContainers: the
' framework's editors and containers on the Infragistics stand-in controls, with the design-time
' settings the forms' designers write.
Namespace Link.Common.Controls

    ' Data binding settings a designer writes for a framework editor.
    Public Class PropertyStorage
        Public Property DataField As String = ""
        Public Property IsHashed As Boolean
        Public Property IsPrimary As Boolean
        Public Property Path As String = ""
        Public Property [SELECT] As String = ""
    End Class

    Public Class TreePopUpConstraintsPropertyStorage
        Public Enum EnumTreePopUpConstraint
            None = 0
            AllowAll = 1
            RowsFromLevel = 2
        End Enum
        Public Property PopupConstraint As EnumTreePopUpConstraint
    End Class

    Namespace DragDropHandlers
        Public Enum DragEventDataFormats
            None = 0
            Text = 1
            [Default] = 2
            Both = 3
        End Enum
    End Namespace

End Namespace

Namespace Link.Common.Controls.WinEditors

    ' Pop-up (F9/F10 list) settings a designer writes for a framework editor.
    Public Class CommonPropertyStorage
        Public Enum enumPopUpType
            None = 0
            F10 = 1
            Dialog = 2
        End Enum
        Public Property CanChangeColumnCollection As Boolean
        Public Property ChildControlID As String = ""
        Public Property CodeField As String = ""
        Public Property ContextID As String = ""
        Public Property DisplayField As String = ""
        Public Property F10Caption As String = ""
        Public Property F9Caption As String = ""
        Public Property FilterList As Object
        Public Property HelpContextID As String
        Public Property IsF9EditorButtonVisible As Boolean
        Public Property Level As Integer = -1
        Public Property m_f10 As Object
        Public Property NonEditablePartText As String = ""
        Public Property NonEditablePartWidth As Integer
        Public Property ParentControlID As String = ""
        Public Property ParentIDColumnName As String = ""
        Public Property PopUpType As enumPopUpType
        Public Property RowsPerPage As Integer
        Public Property selectedPopUp As String = ""
        Public Property Table As String = ""
        Public Property TreeViewLeafFilter As String = ""
        Public Property TreeViewRootFilter As String = ""
    End Class

    Public Class WinText
        Inherits Infragistics.Win.UltraWinEditors.UltraTextEditor
        Public Enum DropDownCursorContentStyle
            None = 0
            Standard = 1
        End Enum
        Public Property AutoComplete As Boolean
        Public Property CanAddRemoveColumn As Boolean
        Public Property Cell As Object
        Public Property CursorContentStyle As DropDownCursorContentStyle
        Public Property CustomProperties As PropertyStorage
        Public Property DragEventDataFormats As DragDropHandlers.DragEventDataFormats
        Public Property DropDownCursor As Object
        Public Property DropDownCursorWidthIsInSyncWithModal As Boolean
        Public Property DynamicFilter As Object
        Public Property ExcelTransferEnabled As Boolean
        Public Property F9RelatedF10Filter As Object
        Public Property FitTextIntoColumn As Boolean
        Public Property GeneralProperties As CommonPropertyStorage
        Public Property IDValue As Object
        Public Property IDValue2 As Object
        Public Property IDValueLock As Boolean
        Public Property InputPreValidation As Boolean
        Public Property MyInducedDesignMode As Boolean
        Public Property Navigator As Object
        Public Shadows Property ParentForm As Object
        Public Property Row As Object
        Public Property SearchControlsEnabled As Boolean
        Public Property selectedPopUp As Object
        Public Property SQL As Object
        Public Property TargetColumn As Object
        Public Property TreeForm As Boolean
        Public Property TreePopUpConstraints As TreePopUpConstraintsPropertyStorage
        Public Property VirtualMode As Boolean
    End Class

    Public Class WinLabel
        Inherits Infragistics.Win.Misc.UltraLabel
        Public Property CustomProperties As PropertyStorage
        Public Property MyInducedDesignMode As Boolean
        Public Property Navigator As Object
    End Class

    Public Class WinCheck
        Inherits Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Public Property CustomProperties As PropertyStorage
        Public Property HelpContextID As Object
        Public Property IDValue As Object
        Public Property MyInducedDesignMode As Boolean
        Public Property Navigator As Object
    End Class

    Public Class WinMaskedEdit
        Inherits Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Public Property CustomProperties As PropertyStorage
        Public Property DynamicFilter As Object
        Public Property FitTextIntoColumn As Boolean
        Public Property GeneralProperties As CommonPropertyStorage
        Public Property MyInducedDesignMode As Boolean
        Public Property Navigator As Object
        Public Property TreeForm As Boolean
        Public Property VirtualMode As Boolean
    End Class

    Public Class WinComboEditor
        Inherits Infragistics.Win.UltraWinEditors.UltraComboEditor
        Public Property CustomProperties As PropertyStorage
        Public Property DynamicFilter As Object
        Public Property FitTextIntoColumn As Boolean
        Public Property GeneralProperties As CommonPropertyStorage
        Public Property MyInducedDesignMode As Boolean
        Public Property Navigator As Object
        Public Property Row As Object
        Public Property TreeForm As Boolean
        Public Property VirtualMode As Boolean
    End Class

End Namespace

Namespace Link.Common.Controls.WinContainers

    Public Class WinGroupBox
        Inherits Infragistics.Win.Misc.UltraGroupBox
        Public Property HelpContextID As String
    End Class

End Namespace
