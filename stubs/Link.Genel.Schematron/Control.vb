' Stand-in for the schema and schematron checks of e-Defter books: plain rules on the XBRL-GL document that the core writes.
' Each error is one line; a rule error on an entry carries its place as "(Tarih='…',Fiş No='…',Madde No='…',Alt Hesap No='…')".
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace Link.Genel.Schematron

    Public Class Control
        Private Shared ReadOnly Xbrli As XNamespace = "http://www.xbrl.org/2003/instance"
        Private Shared ReadOnly Cor As XNamespace = "http://www.xbrl.org/int/gl/cor/2006-10-25"
        Private Shared ReadOnly EDefter As XNamespace = "http://www.edefter.gov.tr"

        ' The XBRL document: the root, or the one a berat or book report (edefter:berat, edefter:defterRaporu) wraps.
        Private Shared Function Xbrl(ByVal doc As XDocument) As XElement
            If doc.Root.Name.Namespace = EDefter AndAlso doc.Root.Element(Xbrli + "xbrl") IsNot Nothing Then Return doc.Root.Element(Xbrli + "xbrl")
            Return doc.Root
        End Function

        ' The schema check: document shape and value types. A file that is no XML throws.
        Public Shared Function SchemaControl(ByVal path As String) As String
            Return ForEachDocument(path, AddressOf SchemaErrors)
        End Function

        ' The rule check: required document and entry fields, balanced journal entries, consecutive journal line numbers.
        ' Entry headers (date, number, counter), totals and line numbers are checked in journals (entriesType "journal") only.
        Public Shared Function SchematronControl(ByVal path As String) As String
            Return ForEachDocument(path, AddressOf SchematronErrors)
        End Function

        ' A zip (a packed book or berat) is checked entry by entry.
        Private Shared Function ForEachDocument(ByVal path As String, ByVal check As Func(Of XDocument, List(Of String))) As String
            Dim result As New List(Of String)
            Dim head(1) As Byte
            Using fs = File.OpenRead(path)
                fs.Read(head, 0, 2)
            End Using
            If head(0) = AscW("P"c) AndAlso head(1) = AscW("K"c) Then
                Using zip = ZipFile.OpenRead(path)
                    For Each entry In zip.Entries.Where(Function(e) e.Name.EndsWith(".xml", StringComparison.OrdinalIgnoreCase))
                        Using s = entry.Open()
                            result.AddRange(check(XDocument.Load(s, LoadOptions.SetLineInfo)).Select(Function(m) "[" & entry.Name & "] " & m))
                        End Using
                    Next
                End Using
            Else
                result.AddRange(check(XDocument.Load(path, LoadOptions.SetLineInfo)))
            End If
            Return String.Join(vbNewLine, result)
        End Function

        Private Shared Function At(ByVal e As XObject) As String
            Dim info = CType(e, IXmlLineInfo)
            Return If(info.HasLineInfo(), "Satır " & info.LineNumber & ": ", "")
        End Function

        Private Shared Function SchemaErrors(ByVal doc As XDocument) As List(Of String)
            Dim errors As New List(Of String)
            Dim root = Xbrl(doc)
            If root.Name <> Xbrli + "xbrl" Then
                errors.Add(At(root) & "Kök eleman xbrli:xbrl olmalıdır, '" & root.Name.LocalName & "' bulundu.")
                Return errors
            End If
            Dim entries = root.Elements(Cor + "accountingEntries").ToList()
            If entries.Count <> 1 Then errors.Add("xbrli:xbrl altında bir adet gl-cor:accountingEntries olmalıdır, " & entries.Count & " bulundu.")
            For Each h In doc.Descendants(Cor + "entryHeader").Where(Function(x) x.Parent.Name <> Cor + "accountingEntries")
                errors.Add(At(h) & "gl-cor:entryHeader, gl-cor:accountingEntries altında olmalıdır.")
            Next
            For Each d In doc.Descendants(Cor + "entryDetail").Where(Function(x) x.Parent.Name <> Cor + "entryHeader")
                errors.Add(At(d) & "gl-cor:entryDetail, gl-cor:entryHeader altında olmalıdır.")
            Next
            CheckValues(doc, errors, {"amount", "totalDebit", "totalCredit"}, "^[+-]?(\d+(\.\d*)?|\.\d+)$", "ondalık sayı")
            CheckValues(doc, errors, {"lineNumber", "lineNumberCounter", "entryNumberCounter"}, "^\+?\d+$", "tamsayı")
            CheckValues(doc, errors, {"debitCreditCode"}, "^(D|C)$", "borç/alacak kodu (D, C)")
            For Each name In {"postingDate", "enteredDate", "documentDate", "periodCoveredStart", "periodCoveredEnd"}
                For Each e In doc.Descendants(Cor + name)
                    If Not IsDate_(e.Value) Then errors.Add(At(e) & "gl-cor:" & name & " '" & e.Value & "' geçerli bir tarih (yyyy-MM-dd) değil.")
                Next
            Next
            Return errors
        End Function

        Private Shared Sub CheckValues(ByVal doc As XDocument, ByVal errors As List(Of String), ByVal names As String(), ByVal pattern As String, ByVal typeName As String)
            For Each name In names
                For Each e In doc.Descendants(Cor + name)
                    If Not Regex.IsMatch(e.Value.Trim(), pattern) Then errors.Add(At(e) & "gl-cor:" & name & " '" & e.Value & "' geçerli bir " & typeName & " değil.")
                Next
            Next
        End Sub

        Private Shared Function IsDate_(ByVal value As String) As Boolean
            Dim v = value.Trim()
            If Not Regex.IsMatch(v, "^\d{4}-\d{2}-\d{2}(Z|[+-]\d{2}:\d{2})?$") Then Return False
            Dim d As DateTime
            Return DateTime.TryParseExact(v.Substring(0, 10), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, d)
        End Function

        Private Shared Function Amount(ByVal e As XElement) As Decimal
            Dim d As Decimal
            Decimal.TryParse(If(e?.Value, "0").Trim(), NumberStyles.Number, CultureInfo.InvariantCulture, d)
            Return d
        End Function

        Private Shared Function Place(ByVal header As XElement, Optional ByVal detail As XElement = Nothing) As String
            Dim firstDetail = If(detail, header.Element(Cor + "entryDetail"))
            Dim dateValue As String = If(firstDetail?.Element(Cor + "postingDate")?.Value, header.Element(Cor + "enteredDate")?.Value)
            Dim counter As Long
            Long.TryParse(header.Element(Cor + "entryNumberCounter")?.Value, counter)
            Dim text = " (Tarih='" & If(dateValue, "").Trim() & "',Fiş No='" & If(header.Element(Cor + "entryNumber")?.Value, "").Trim() &
                       "',Madde No='" & counter & "'"
            If detail IsNot Nothing Then text &= ",Alt Hesap No='" & If(detail.Descendants(Cor + "accountSubID").FirstOrDefault()?.Value, "").Trim() & "'"
            Return text & ")"
        End Function

        Private Shared Function SchematronErrors(ByVal doc As XDocument) As List(Of String)
            Dim errors As New List(Of String)
            Dim entries = Xbrl(doc).Element(Cor + "accountingEntries")
            If entries Is Nothing Then
                errors.Add("gl-cor:accountingEntries bulunamadı.")
                Return errors
            End If
            Dim info = entries.Element(Cor + "documentInfo")
            If info Is Nothing Then
                errors.Add("gl-cor:documentInfo bulunmalıdır.")
            Else
                For Each name In {"entriesType", "uniqueID", "periodCoveredStart", "periodCoveredEnd"}
                    If String.IsNullOrWhiteSpace(info.Element(Cor + name)?.Value) Then errors.Add("gl-cor:documentInfo içinde gl-cor:" & name & " bulunmalıdır.")
                Next
            End If
            If entries.Element(Cor + "entityInformation") Is Nothing Then errors.Add("gl-cor:entityInformation bulunmalıdır.")
            Dim isJournal As Boolean = String.Equals(info?.Element(Cor + "entriesType")?.Value?.Trim(), "journal", StringComparison.OrdinalIgnoreCase)

            Dim lastLine As Long = -1
            For Each header In entries.Elements(Cor + "entryHeader")
                If isJournal Then
                    For Each name In {"enteredDate", "entryNumber", "entryNumberCounter"}
                        If String.IsNullOrWhiteSpace(header.Element(Cor + name)?.Value) Then errors.Add("Fiş başlığında gl-cor:" & name & " bulunmalıdır" & Place(header))
                    Next
                End If
                Dim details = header.Elements(Cor + "entryDetail").ToList()
                If details.Count = 0 Then errors.Add("Fişte en az bir gl-cor:entryDetail bulunmalıdır" & Place(header))
                For Each d In details
                    For Each name In {"amount", "debitCreditCode"}
                        If String.IsNullOrWhiteSpace(d.Element(Cor + name)?.Value) Then errors.Add("Fiş satırında gl-cor:" & name & " bulunmalıdır" & Place(header, d))
                    Next
                    If String.IsNullOrWhiteSpace(d.Element(Cor + "account")?.Element(Cor + "accountMainID")?.Value) Then errors.Add("Fiş satırında gl-cor:account/gl-cor:accountMainID bulunmalıdır" & Place(header, d))
                Next
                If Not isJournal Then Continue For

                Dim debit As Decimal = details.Where(Function(d) d.Element(Cor + "debitCreditCode")?.Value.Trim() = "D").Sum(Function(d) Amount(d.Element(Cor + "amount")))
                Dim credit As Decimal = details.Where(Function(d) d.Element(Cor + "debitCreditCode")?.Value.Trim() = "C").Sum(Function(d) Amount(d.Element(Cor + "amount")))
                If debit <> credit Then errors.Add("Yevmiye maddesinin borç toplamı (" & debit.ToString(CultureInfo.InvariantCulture) & ") alacak toplamına (" & credit.ToString(CultureInfo.InvariantCulture) & ") eşit değil" & Place(header))
                If header.Element(Cor + "totalDebit") IsNot Nothing AndAlso Amount(header.Element(Cor + "totalDebit")) <> debit Then
                    errors.Add("gl-cor:totalDebit (" & header.Element(Cor + "totalDebit").Value.Trim() & ") satırların borç toplamına (" & debit.ToString(CultureInfo.InvariantCulture) & ") eşit değil" & Place(header))
                End If
                If header.Element(Cor + "totalCredit") IsNot Nothing AndAlso Amount(header.Element(Cor + "totalCredit")) <> credit Then
                    errors.Add("gl-cor:totalCredit (" & header.Element(Cor + "totalCredit").Value.Trim() & ") satırların alacak toplamına (" & credit.ToString(CultureInfo.InvariantCulture) & ") eşit değil" & Place(header))
                End If
                For Each d In details
                    Dim line As Long
                    If Not Long.TryParse(d.Element(Cor + "lineNumber")?.Value, line) Then
                        errors.Add("Fiş satırında gl-cor:lineNumber bulunmalıdır" & Place(header, d))
                        Continue For
                    End If
                    If lastLine >= 0 AndAlso line <> lastLine + 1 Then errors.Add("Satır numarası (gl-cor:lineNumber) ardışık değil: " & (lastLine + 1) & " beklenirken " & line & " bulundu" & Place(header, d))
                    lastLine = line
                Next
            Next
            Return errors
        End Function
    End Class

End Namespace
