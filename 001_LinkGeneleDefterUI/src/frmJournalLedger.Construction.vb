' Declares shared form state: reload and tab-setup flags that start False, a grid-to-Excel
' exporter, the active entries type, and a pending cloud error message that is consumed when read.
Imports Link.Common.Security
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.ComponentModel
Imports Link.Genel.Schematron

Partial Public Class frmJournalLedger
    Inherits System.Windows.Forms.Form

    Private WithEvents tpTrialBalance As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Private WithEvents _expExcel As New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter

    Private _journalNeedsReload As Boolean = False
    Private _ledgerNeedsReload As Boolean = False
    Private _tabInitialized As Boolean = False
    Private _EDefter_CloudErrorMessages As String = String.Empty

    Public Property ActiveEntriesType As Defter.DefterType
        Get
            Return _activeEntriesType
        End Get
        Set(value As Defter.DefterType)
            _activeEntriesType = value
        End Set
    End Property

    ''' <summary>
    ''' Reading returns the stored message and resets it to empty, so each message is handed out
    ''' once and a second read yields an empty string.
    ''' </summary>
    Private Property EDefter_CloudErrorMessages As String
        Get
            Dim e As String = _EDefter_CloudErrorMessages
            _EDefter_CloudErrorMessages = String.Empty
            Return e
        End Get
        Set(value As String)
            _EDefter_CloudErrorMessages = value
        End Set
    End Property

    ''' <summary>
    ''' InitializeComponent runs first so that designer-created controls exist before any other code
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
