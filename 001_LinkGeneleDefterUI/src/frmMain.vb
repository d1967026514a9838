' Designer-generated half of the main form: it declares the docking areas, tabbed MDI manager,
' menu tree, status bar and two timers as WithEvents fields, plus private state for toolbar
' handling, load status, licensing, the active company and period, and a waiting form; Dispose
' releases the designer container before the base form cleans up.
Imports Link.Common.Controls
Imports Link.Common.Metabase
Imports Link.Genel.eDefter.Utils

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is Nothing when the designer added no components, so the check
        ' prevents a null reference.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs whether or not components existed, so the base form still disposes its
        ' controls and handle.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are four unpinned tab areas, one per form edge, and WithEvents lets Handles clauses
    ''' bind to them.
    ''' </summary>
    Friend WithEvents _frmAdminUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _frmAdminUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _frmAdminUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _frmAdminUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents tabbedMdiMananger As Infragistics.Win.UltraWinTabbedMdi.UltraTabbedMdiManager
    Friend WithEvents menuTreeAdmin As Link.Common.Controls.MenuTree
    Friend WithEvents WindowDockingArea1 As Infragistics.Win.UltraWinDock.WindowDockingArea
    Friend WithEvents DockableWindow1 As Infragistics.Win.UltraWinDock.DockableWindow
    Friend WithEvents statusBarAdmin As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents timerLisans As System.Windows.Forms.Timer
    Friend WithEvents timerUserSession As System.Windows.Forms.Timer

    ' #Region "Member Variables"
    Private tbmm As ToolBarsManagerManipulation

    ''' <summary>
    ''' This starts False, the Boolean default, until set.
    ''' </summary>
    Private isFormLoaded As Boolean

    Private _licenseManager As Lisans
    ''' <summary>
    ''' The company name, key and period are Nothing until assigned.
    ''' </summary>
    Private _activeCompanyName As String
    Private _activeCompanyKey As String
    Private _activePeriod As String
    Private _waitingForm As frmWaiting

    '#End Region

End Class
