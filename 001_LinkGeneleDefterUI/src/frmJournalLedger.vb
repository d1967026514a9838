' Declares the designer-managed half of a Windows Forms form whose window holds a toolbar with
' several drop-down menus, date editors, a combo box, three grids inside a tab control and a
' background worker. Every control is a WithEvents field, so handlers elsewhere in the partial
' class can attach to them with Handles clauses. Dispose releases the designer's component
' container before the base form is torn down. The form's own working state sits in a handful of
' private fields, with the journal type selected by default.
Imports Link.Common.Controls.WinEditors
Imports Link.Genel.eDefter.Utils.Defter
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Link.Common.Metabase
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Ionic.Zip
Imports Link.Common.Admin
Imports System.ComponentModel
Imports Link.Genel.eDefter.UI.Utils.Grid
Imports Link.Genel.eDefter.UI.Utils
Imports Link.Common.Res
Imports Link.Genel.eDefter.Utils.Cloud
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Link.Genel.eDefter.Utils.Cloud.Encoding

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmJournalLedger
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is always disposed, even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose call (disposing = True), because
            ' managed objects must not be touched from the finalizer path. The Nothing check
            ' covers a form whose designer code never created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposal releases the window handle and disposes the child controls,
            ' so none of the control fields below need to be disposed one by one here.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new instance to one of them moves
    ''' every Handles-bound event handler to the new instance and detaches it from the old one.
    ''' </summary>
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grdListeJournal As Link.Common.Controls.LinkGrid
    Friend WithEvents toolStripMain As ToolStrip
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents dteBasTar As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dteBitTar As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents toolRefresh As ToolStripButton
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents cboDefterDonem As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents toolDropDownDefter As ToolStripDropDownButton
    Friend WithEvents mnuToolDefterKaydet As ToolStripMenuItem
    Friend WithEvents mnuToolDefterSil As ToolStripMenuItem
    Friend WithEvents mnuToolDefterOnayla As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents toolDropDownBerat As ToolStripDropDownButton
    Friend WithEvents mnuToolBeratKaydet As ToolStripMenuItem
    Friend WithEvents toolStripDefterRaporBeratiHazirla As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuToolBeratKaydetWithTS As ToolStripMenuItem
    Friend WithEvents mnuToolBeratGonder As ToolStripMenuItem
    Friend WithEvents mnuToolBeratIndir As ToolStripMenuItem
    Friend WithEvents chkShowInvalidrowsOnly As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents toolExportToExcel As ToolStripButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents optFilterByLineNumberCounter As RadioButton
    Friend WithEvents optFilterByDate As RadioButton
    Friend WithEvents txtLineNumberCounterEnd As Link.Common.Controls.WinEditors.WinText
    Friend WithEvents txtLineNumberCounterStart As Link.Common.Controls.WinEditors.WinText
    Friend WithEvents lblTarih As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblMaddeNo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents tabMain As Link.Common.Controls.WinContainers.WinTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents grdListeLedger As Link.Common.Controls.LinkGrid
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents mnuToolBeratSil As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents toolDropDownArsivle As ToolStripDropDownButton
    Friend WithEvents mnuToolArsivle As ToolStripMenuItem
    Friend WithEvents mnuToolArsivleWithTS As ToolStripMenuItem
    ''' <summary>
    ''' DoWork runs on a thread-pool thread, so its handler must not touch any of the controls above
    ''' directly. ProgressChanged and RunWorkerCompleted are raised back on the UI thread when the
    ''' worker is started from it, which makes them the place to update the grids and menus.
    ''' </summary>
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuToolDefterRaporBeratiKaydet As ToolStripMenuItem
    Friend WithEvents mnuToolDefterRaporBeratiKaydetWithTS As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents toolStripDefterRaporBeratiGonder As ToolStripSeparator
    Friend WithEvents mnuToolDefterRaporBeratiGonder As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents grdListeTrialBalance As Link.Common.Controls.LinkGrid
    Friend WithEvents lblTrialBalanceMessage As Label
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents mnuToolDefterKaydetWithTS As ToolStripMenuItem

#Region "1. CONSTANT / APP SCOPE VARIABLES"

    ''' <summary>
    ''' Holds a DataTable at form level so that it stays available across event handlers.
    ''' </summary>
    Private _defterData As DataTable
    Private _nonNumberEntered As Boolean
    Private _waitingForm As frmWaiting
    Private _defterStep As DefterSteps
    ' The form opens on the journal tab.
    Private _activeEntriesType As DefterType = DefterType.Journal
    ''' <summary>
    ''' As a Const, this string is compiled into each place that uses it, so changing the caption
    ''' means changing only this line.
    ''' </summary>
    Private Const WINDOW_TEXT As String = "Yevmiye / Kebir Defteri"

#End Region

End Class
