' Shows a balance list whose mode is picked by the constructor argument: 0 uses a start and end
' date pair, while 1 and 2 use a period combo instead. On load it lays out the filter controls for
' the mode, fills the period combo, sets the caption, defaults the dates for mode 0 and reads a
' root path from the SIN settings table. On closing it saves each grid's layout to a file for that
' mode, then releases the dataset and the grids.
Imports Infragistics.Win.UltraWinTreeNodeConnector
Imports Link.Common.Utils
Imports Link.Common.Controls.WinEditors
Imports Infragistics.Documents.Report
Imports Infragistics.Documents.Report.Svg
Imports Link.Common.Security
Imports Link.Common.Metabase
Imports Link.Common.LinkBase.Configuration
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Link.Common.Data
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Printing
Imports Infragistics.Documents.Excel
Imports Link.Common.Data.SQL
Imports Link.Genel.eDefter.Utils.edfConstants
Imports Link.Common.UI.General

Partial Public Class frmMizan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Mode set by the constructor: 0, 1 or 2; the parameterless constructor leaves it at 0.
    ''' </summary>
    Private _nType As Integer = 0

    Private _strFilter_DataTable As String = String.Empty

    Private _isLayoutLoaded As Boolean = False
    Private _isTransLayoutLoaded As Boolean = False
    Private _workType As Integer = -1

    Private _excelFilepath As String = String.Empty
    Private _transCount As Integer = 0
    Private _oBook As New Workbook
    Private _bCont As Boolean = False


#Region "Initializers"
    Private WINDOW_TEXT As String = "Günlük Mizan"
    Private arrMonths As New ArrayList
    Private arrYears As New ArrayList
    Private MainAccountLength As Integer = 3

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' A value other than 0, 1 or 2 keeps the default caption and the date pickers, but Load then
    ''' sets no default dates.
    ''' </summary>
    Public Sub New(ByVal nType As Integer)

        ' Tasarımcı desteği için bu çağrı gereklidir.
        InitializeComponent()

        _nType = nType

        If _nType = 0 Then
            WINDOW_TEXT = "Günlük Mizan"
        ElseIf _nType = 1 Then
            WINDOW_TEXT = "Aylık Mizan"
        ElseIf _nType = 2 Then
            WINDOW_TEXT = "Kümülatif Mizan"
        End If

    End Sub

    Private Sub frmJournal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The layout file name carries the mode number, so each mode keeps its own layout. For
        ' mode 1 the path is AppPath & "1" & MizanListLayoutFile. A layout is saved only when the
        ' grid has rows and its layout was loaded.
        If Me.grdListe.Rows.Count > 0 And _isLayoutLoaded Then Me.grdListe.DisplayLayout.SaveAsXml(Link.Common.Utils.Generics.SysPath("AppPath") & _nType.ToString & MizanListLayoutFile)
        If Me.grdIslem.Rows.Count > 0 And _isTransLayoutLoaded Then Me.grdIslem.DisplayLayout.SaveAsXml(Link.Common.Utils.Generics.SysPath("AppPath") & _nType.ToString & MizanTransLayoutFile)

        If Not IsNothing(_dsAll) Then
            _dsAll.Dispose()
            _dsAll = Nothing
        End If
        If Not IsNothing(Me.grdListe) Then
            Me.grdListe.DataSource = Nothing
            Me.grdListe.Dispose()
        End If
        If Not IsNothing(Me.grdPrint) Then
            Me.grdPrint.Dispose()
        End If
        Me.Dispose()
        System.GC.Collect()
    End Sub

#End Region

#Region "Form Actions"
    Private Sub frmJournalPB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The period combo takes the start date's position so it fills the space left by the
        ' hidden pickers.
        If _nType = 1 Or _nType = 2 Then
            Me.cboDefterDonem.Location = Me.dteBasTar.Location
            Me.dteBasTar.Visible = False
            Me.dteBitTar.Visible = False
            Me.cboDefterDonem.Visible = True
        End If

        ' _subeKodu changes only when the entity uses a batch ID.
        If Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.UsingBatchID Then
            _subeKodu = Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.BatchID
        End If

        _bCont = False

        LoadDonemCombo()
        SetWindowCaption()

        If _nType = 0 Then
            Me.dteBasTar.DateTime = Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate
            Me.dteBitTar.DateTime = Date.Today
        End If

        Dim tmpDAL As New Link.Common.Data.DAL(Link.Common.Data.ConnectionTypes.DefaultConnection, False, False, False)

        Dim helper As New Link.Genel.eDefter.Utils.DALHelper(tmpDAL)
        helper.Parameters("SSection") = "EDefterPath_journal"

        Dim dt As DataTable = helper.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection", "")
        If dt.Rows.Count = 0 Then
            _rootPath = String.Empty
        End If

        ' When no row has SEntry 'root', which includes an empty table, _rootPath ends up empty.
        Dim arr() As DataRow
        arr = dt.Select("SEntry='root'")
        If arr.Length > 0 Then
            _rootPath = arr(0).Item("SValue").ToString
        Else
            _rootPath = String.Empty
        End If
    End Sub
#End Region

End Class
