Imports System.IO
Imports Link.Genel.eDefter.Utils
Imports Link.Common.Controls

' Searches the journal entries of the archived books: the adapter's JournalFileWithinPeriod picks
' the books of the period, JournalAllowedInBelgeArama the entries that may be shown.
Public Class frmBelgeArama

    Private Const WINDOW_TEXT As String = "Belge Arama"

    ''' <summary>
    ''' The property initializers run for each new form, so the default range runs from 1 January of
    ''' the current year to today. A caller may override both dates before Load copies them into the
    ''' pickers.
    ''' </summary>
    Public Property PeriodCoveredStart As Date = New Date(Today.Year, 1, 1)
    Public Property PeriodCoveredEnd As Date = Today
    ''' <summary>
    ''' With the empty default, the search refuses to run until the caller sets an existing folder.
    ''' </summary>
    Public Property ExternalArchivePath As String = String.Empty

    Private Sub frmBelgeArama_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dteStart.DateTime = PeriodCoveredStart
        dteEnd.DateTime = PeriodCoveredEnd
    End Sub

    Private Sub toolSearch_Click(sender As Object, e As EventArgs) Handles toolSearch.Click
        If String.IsNullOrEmpty(ExternalArchivePath) OrElse Not Directory.Exists(ExternalArchivePath) Then
            LinkMessageBox.Show("e-Defter arşiv dizini bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Try
            Dim found As DataTable = Nothing
            For Each bookFile As String In GetJournalFiles()
                Dim generatedQuery As String = String.Empty
                If Not Generics.JournalObject.JournalFileWithinPeriod(dteStart.DateTime.Date, dteEnd.DateTime.Date, bookFile, generatedQuery) Then Continue For

                ' Each book is loaded into the shared JournalObject and replaces the previous one.
                ' The matching rows are therefore copied out with ImportRow before the next book
                ' is read.
                Generics.JournalObject.DeSerialize(Generics.XEEInjectionPrevention(bookFile, False))
                Dim entries As DataTable = Generics.JournalObject.DataSource.Tables(1)
                If found Is Nothing Then
                    ' Clone copies the schema of the first book without its rows. The constraints
                    ' are then cleared so that rows from several books with equal key values can
                    ' be imported without a constraint error.
                    found = entries.Clone
                    found.Constraints.Clear()
                End If

                For Each entry As DataRow In entries.Rows
                    Dim postingDate As Date = CDate(entry("PostingDate")).Date
                    ' Dates are compared without their time part, and both ends are inclusive.
                    ' With an end of 31 January, an entry posted on 31 January at 18:00 is kept.
                    If postingDate < dteStart.DateTime.Date OrElse postingDate > dteEnd.DateTime.Date Then Continue For
                    ' The trimmed search text must equal the stored reference exactly, and the
                    ' stored value is not trimmed.
                    If txtFisNo.Text.Trim <> "" AndAlso entry("documentReference").ToString <> txtFisNo.Text.Trim Then Continue For
                    Dim reference As Decimal = 0
                    ' A reference that is not numeric leaves the value at 0 for the permission
                    ' check.
                    Decimal.TryParse(entry("documentReference").ToString, reference)
                    If Not Generics.JournalObject.JournalAllowedInBelgeArama(True, New Defter.glDate(postingDate).ToJulian, reference) Then Continue For
                    found.ImportRow(entry)
                Next
            Next

            If found Is Nothing OrElse found.Rows.Count = 0 Then
                grdListe.DataSource = Nothing
                LinkMessageBox.Show("Aranan kriterlere uygun kayıt bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Select with an empty filter returns every row, sorted ascending by PostingDate
                ' across all books.
                grdListe.DataSource = LoadIslemler(found.Select("", "PostingDate"))
                FormatTransGrid(Me, grdListe)
            End If
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ' The journal books under the archive folder; zipped ones are opened into the temp folder. A
    ' file name found twice is read once.
    Private Function GetJournalFiles() As List(Of String)
        Dim files As New List(Of String)
        Dim names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Loose xml files are listed first. A zip entry whose name matches one of them, ignoring
        ' case, is therefore skipped.
        For Each xmlPath As String In Directory.GetFiles(ExternalArchivePath, "*-Y-*.xml", SearchOption.AllDirectories)
            If names.Add(Path.GetFileName(xmlPath)) Then files.Add(xmlPath)
        Next

        Dim tmpPath As String = Path.Combine(Path.GetTempPath(), "BelgeArama")
        For Each zipPath As String In Directory.GetFiles(ExternalArchivePath, "*-Y-*.zip", SearchOption.AllDirectories)
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(zipPath)
                For Each entry As Ionic.Zip.ZipEntry In zip
                    Dim name As String = Path.GetFileName(entry.FileName)
                    If Not name.Contains("-Y-") OrElse Not name.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) Then Continue For
                    If Not names.Add(name) Then Continue For
                    ' The temp folder is shared across searches, so earlier extractions are
                    ' overwritten. The entry keeps its inner folder path, and the next line builds
                    ' the same path.
                    entry.Extract(tmpPath, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                    files.Add(Path.Combine(tmpPath, entry.FileName))
                Next
            End Using
        Next
        Return files
    End Function

End Class
