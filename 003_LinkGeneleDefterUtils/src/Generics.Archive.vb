Imports System.IO
Imports Ionic.Zip

Partial Public Module Generics

    ' Before the archive folders move, keeps a zip of the tax number's folder (all its years) beside
    ' it: <VKN folder>-Yedek-yyyyMMddHHmmss.zip.
    Public Sub GirilenVKNyeAitTumYillariYedekle(ByVal archiveFolder As String)
        Dim vknFolder As New DirectoryInfo(archiveFolder.TrimEnd(Path.DirectorySeparatorChar, "\"c))
        If Not vknFolder.Exists Then Return
        Using zip As New ZipFile
            zip.AddDirectory(vknFolder.FullName, vknFolder.Name)
            zip.Save(vknFolder.FullName & "-Yedek-" & Now.ToString("yyyyMMddHHmmss") & ".zip")
        End Using
    End Sub

End Module
