' Declares the designer-generated half of a partial form class. It includes the disposal override,
' the control fields and the private state. The controls are three grids, date and text editors,
' two radio buttons, toolbar buttons, print and preview components, a combo and a background
' worker. The private fields hold two DataTables, running debit and credit totals, a waiting form
' and a path string. Three selector constants and two XML layout file names are also declared.
Imports Link.Common.Utils.Common
Imports Link.Common.Controls
Imports Link.Common.UI.General
Imports Link.Common.Admin
Imports Link.Common.Security
Imports Link.Common.Data
Imports Link.Genel.Signature
Imports Link.Genel.eDefterAnaliz
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinEditors
Imports Link.Genel.eDefter.Utils
Imports Link.Common.Metabase
Imports Link.Genel.eDefter.Utils.Defter
Imports Infragistics.Documents.Excel
Imports Link.Common.Utils
Imports Inf = Infragistics.Win.UltraWinGrid

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMizan
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base class disposal runs even if disposing the
        ' component container throws.
        Try
            ' The check passes only when Dispose is called explicitly (disposing is True, not the
            ' finalizer path) and non-visual components were added to the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposal releases the window handle and the child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in the other part of this partial class attach to these controls'
    ''' events through Handles clauses.
    ''' </summary>
    Friend WithEvents UltraGroupBox1 As Link.Common.Controls.WinContainers.WinGroupBox
    Friend WithEvents dteBitTar As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dteBasTar As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents lblTarih As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtLineNumberCounterStart As Link.Common.Controls.WinEditors.WinText
    Friend WithEvents lblMaddeNo As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents toolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents txtLineNumberCounterEnd As Link.Common.Controls.WinEditors.WinText
    ''' <summary>
    ''' A BackgroundWorker runs DoWork off the UI thread and raises ProgressChanged and
    ''' RunWorkerCompleted on the thread that started it, which is normally the UI thread.
    ''' </summary>
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents toolRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtAccEnd As Link.Common.Controls.WinEditors.WinText
    Friend WithEvents txtAccStart As Link.Common.Controls.WinEditors.WinText
    Friend WithEvents lblAcc As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents optList As System.Windows.Forms.RadioButton
    Friend WithEvents optTree As System.Windows.Forms.RadioButton
    Friend WithEvents toolPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents grdListe As Link.Common.Controls.LinkGrid
    Friend WithEvents grdIslem As Link.Common.Controls.LinkGrid
    Friend WithEvents grdPrint As Link.Common.Controls.LinkGrid
    Friend WithEvents UltraPrintDocument1 As Infragistics.Win.Printing.UltraPrintDocument
    Friend WithEvents UltraGridPrintDocument1 As Infragistics.Win.UltraWinGrid.UltraGridPrintDocument
    Friend WithEvents UltraPrintPreviewDialog1 As Infragistics.Win.Printing.UltraPrintPreviewDialog
    Friend WithEvents cboDefterDonem As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents toolClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolFillTable As System.Windows.Forms.ToolStripButton

#Region " Private Values "

    Private _defterData As DataTable
    Private _subeKodu As String
    Private _nonNumberEntered As Boolean
    Private _waitingForm As frmWaiting
    Private _defterStep As Defter.DefterSteps
    Private _dsAll As DataTable
    ''' <summary>
    ''' Decimal keeps sums of base-10 amounts exact, unlike Double. These four totals start at zero
    ''' until assigned.
    ''' </summary>
    Private _debitTotal As Decimal
    Private _creditTotal As Decimal
    Private _debitBalanceTotal As Decimal
    Private _creditBalanceTotal As Decimal
    ' Process will start a work type according to this value..
    Private _rootPath As String

#End Region
#Region " Constants & Enums "

    ''' <summary>
    ''' The three constants are distinct integers 0, 1 and 2, so any one of them can be told apart
    ''' by a plain equality test.
    ''' </summary>
    Private Const GUNLUK_MIZAN As Integer = 0
    Private Const AYLIK_MIZAN As Integer = 1
    Private Const KUMULATIF_MIZAN As Integer = 2

    ''' <summary>
    ''' Both layout constants hold only a file name with no directory part, so where the file is
    ''' found depends on the path it is combined with.
    ''' </summary>
    Private Const MizanListLayoutFile As String = "MizanList.Xml"
    Private Const MizanTransLayoutFile As String = "MizanTrans.Xml"

#End Region

#Region " Private Members "

#End Region

End Class
