' Stand-in for the maker's framework parts Link.Common.Controls.LinkGrid, WinContainers.WinTabControl,
' LinkMessageBox and Dialogs.Generics: the framework's grid and tab control on the Infragistics
' stand-in, its message box and its dialogs' work mode.
Namespace Link.Common.Controls

    ' The framework's grid: the UltraGrid stand-in with the settings its designers write.
    Public Class LinkGrid
        Inherits Infragistics.Win.UltraWinGrid.UltraGrid
        Public Property CardViewHeader As Object
        Public Property DataViewMode As Boolean
        Public Property DefaultData As Object
        Public Property F9EditorControlCollection As Object
        Public Property HelpContextIDGrid As String
        Public Property keyLogSearchMode As Boolean
        Public Property LayoutName As String
        Public Property Navigator As Object
        Public Property PopupMenuName As String
        Public Property RecordChecker As Boolean
        Public Property SimpleHelp As Boolean
        Public Property TreePropertyStorage As Object
        Public Property UseFixedHeaders As Boolean
        Public Property VariableColumnList As Object
    End Class

    ' The framework's message box: Windows Forms' MessageBox with the same overloads.
    Public Class LinkMessageBox
        Public Shared Function Show(ByVal text As String) As DialogResult
            Return MessageBox.Show(text)
        End Function
        Public Shared Function Show(ByVal text As String, ByVal caption As String) As DialogResult
            Return MessageBox.Show(text, caption)
        End Function
        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons) As DialogResult
            Return MessageBox.Show(text, caption, buttons)
        End Function
        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function
        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon, defaultButton)
        End Function
        Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String) As DialogResult
            Return MessageBox.Show(owner, text)
        End Function
        Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String) As DialogResult
            Return MessageBox.Show(owner, text, caption)
        End Function
        Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons)
        End Function
        Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons, icon)
        End Function
        Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons, icon, defaultButton)
        End Function
    End Class

End Namespace

Namespace Link.Common.Controls.Dialogs.Generics
    Public Module DialogGenerics
        ' Whether the framework's dialogs run in work mode; the program sets it at start.
        Public WorkMode As Boolean
    End Module
End Namespace

Namespace Link.Common.Controls.WinContainers
    Public Class WinTabControl
        Inherits Infragistics.Win.UltraWinTabControl.UltraTabControl
    End Class
End Namespace
