Imports System.IO
Imports PdfSharp.Fonts

' Gives PDFsharp the TrueType files of the fonts an HTML page names, from the system's font folders, so that
' GetPDF_FromHTML does not depend on reading font bytes through GDI (which Mono does not have).
Friend Class PdfFontResolver
    Implements IFontResolver

    Private ReadOnly _files As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        For Each folder In {Environment.GetFolderPath(Environment.SpecialFolder.Fonts), "/usr/share/fonts", "/usr/local/share/fonts"}
            If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then Continue For
            For Each f In Directory.GetFiles(folder, "*.ttf", SearchOption.AllDirectories)
                Dim key = Path.GetFileNameWithoutExtension(f)
                If Not _files.ContainsKey(key) Then _files.Add(key, f)
            Next
        Next
    End Sub

    Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Dim names As New List(Of String)
        For Each family In {familyName.Replace(" ", ""), "DejaVuSans"}
            ' Windows names (arial, arialbd, ariali, arialbi) and the usual "-Bold", "-Oblique" / "-Italic" ones.
            names.Add(family & If(isBold, "bd", "") & If(isItalic, "i", ""))
            If isBold OrElse isItalic Then
                names.Add(family & "-" & If(isBold, "Bold", "") & If(isItalic, "Oblique", ""))
                names.Add(family & "-" & If(isBold, "Bold", "") & If(isItalic, "Italic", ""))
            End If
            names.Add(family)
            names.Add(family & "-Regular")
        Next
        Dim file = names.Where(Function(n) _files.ContainsKey(n)).Select(Function(n) _files(n)).FirstOrDefault()
        If file Is Nothing Then file = _files.Values.FirstOrDefault()
        Return If(file Is Nothing, Nothing, New FontResolverInfo(file))
    End Function

    Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
        Return File.ReadAllBytes(faceName)
    End Function
End Class
