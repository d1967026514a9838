' Shows a document loaded in a web browser control and handles its temporary files. On show, it
' takes the base name of the loaded file and looks for a matching HTML file and PDF path in the
' temp folder. Printing opens the browser's print preview. PDF export converts that HTML file and
' moves the result to a path the user picks. On close, it deletes every temp file with that base
' name and the loaded file itself.
Imports System.IO

Public Class frmDefterViewer

    ''' <summary>
    ''' This stays empty unless Shown finds the matching HTML file, and the PDF export then passes
    ''' the empty string to the converter.
    ''' </summary>
    Private _HTMLFileName As String = String.Empty
    Private _PDFFileName As String = String.Empty

    Private Sub frmDefterViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If IsNothing(wbDefterViewer.Url) Then
            Exit Sub
        End If

        Dim sFileName As String = Path.GetFileNameWithoutExtension(wbDefterViewer.Url.LocalPath)
        ' For example, a URL of C:\x\rapor.xml gives TempPath\rapor.html. If that file is missing,
        ' both fields stay empty.
        Dim sHTMLFile As String = Path.Combine(CommonDefinitions.TempPath, sFileName & ".html")
        If Not File.Exists(sHTMLFile) Then
            Exit Sub
        End If
        Dim sPDFFile As String = Path.Combine(CommonDefinitions.TempPath, sFileName & ".pdf")
        If File.Exists(sPDFFile) Then
            File.Delete(sPDFFile)
        End If

        _HTMLFileName = sHTMLFile
        _PDFFileName = sPDFFile

    End Sub

    Private Sub frmDefterViewer_FormClosing(sender As Object,
                                            e As FormClosingEventArgs) _
                                            Handles Me.FormClosing
        Try
            If IsNothing(wbDefterViewer.Url) Then
                Exit Sub
            End If

            Dim sFileName As String = Path.GetFileNameWithoutExtension(wbDefterViewer.Url.LocalPath)
            ' The pattern rapor.* matches both rapor.html and rapor.pdf, so a PDF that was never
            ' saved is removed here.
            For Each sFile As String In Directory.GetFiles(CommonDefinitions.TempPath, sFileName & ".*")
                File.Delete(sFile)
            Next

            If File.Exists(wbDefterViewer.Url.LocalPath) Then
                File.Delete(wbDefterViewer.Url.LocalPath)
            End If
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub toolPrint_Click(sender As Object, e As EventArgs) Handles toolPrint.Click
        wbDefterViewer.ShowPrintPreviewDialog()
    End Sub

    Private Sub toolPDF_Click(sender As Object, e As EventArgs) Handles toolPDF.Click
        Try

            ' The returned path replaces the one set in Shown.
            _PDFFileName = Utils.Generics.GetPDF_FromHTML(_HTMLFileName)

            Using saveFileDialog As New SaveFileDialog()
                saveFileDialog.Filter = "PDF Dosyaları | *.pdf"
                saveFileDialog.FileName = Path.GetFileNameWithoutExtension(_PDFFileName)

                If saveFileDialog.ShowDialog() = DialogResult.OK Then
                    Dim sFile As String = saveFileDialog.FileName

                    ' The existing file is deleted first because File.Move throws when the target
                    ' already exists.
                    If File.Exists(sFile) Then
                        File.Delete(sFile)
                    End If

                    ' Moving rather than copying leaves no PDF behind in the temp folder.
                    File.Move(_PDFFileName, sFile)

                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
