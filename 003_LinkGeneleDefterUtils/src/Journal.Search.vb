Imports System.Globalization
Imports System.Xml

' The searches over archived journal books (modMain, frmMizan): a book's first and last entry,
' one account's lines, and the account totals of a trial balance.
Partial Public Class Journal

    ''' <summary>
    ''' Binds the prefix "c" to the XBRL GL core namespace on the book's own name table; every "c:"
    ''' XPath in these searches needs it, since an unbound prefix fails to resolve.
    ''' </summary>
    Private Shared Function BookNamespaces(ByVal xdoc As XmlDocument) As XmlNamespaceManager
        Dim ns As New XmlNamespaceManager(xdoc.NameTable)
        ns.AddNamespace("c", "http://www.xbrl.org/int/gl/cor/2006-10-25")
        Return ns
    End Function

    ''' <summary>
    ''' Gives "" for a missing node, so callers never test for Nothing: a line without postingDate
    ''' gets day 0, and one without amount parses to 0.
    ''' </summary>
    Private Shared Function NodeText(ByVal node As XmlNode, ByVal xpath As String, ByVal ns As XmlNamespaceManager) As String
        Dim n = node.SelectSingleNode(xpath, ns)
        Return If(n Is Nothing, "", n.InnerText.Trim)
    End Function

    ''' <summary>
    ''' Reads only the first ten characters as yyyy-MM-dd in the invariant culture, so anything
    ''' following the date is ignored. A shorter or differently laid out value gives 0, which
    ''' callers take as "no day". Int drops the time fraction and leaves a whole OADate day.
    ''' </summary>
    Private Shared Function DayOf(ByVal s As String) As Long
        Dim d As Date
        If s.Length >= 10 AndAlso Date.TryParseExact(s.Substring(0, 10), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return CLng(Int(d.ToOADate))
        Return 0
    End Function

    ' The first and last posting day (OADate) and the first and last entry number (lineNumberCounter) of a book.
    Public Sub GetFirstAndLastInfo(ByVal xdoc As XmlDocument, ByRef startLine As Long, ByRef endLine As Long, ByRef firstLineNo As String, ByRef lastLineNo As String)
        Dim ns = BookNamespaces(xdoc)
        ' The minimums start at Long.MaxValue and the maximums at 0, so the first real value
        ' always replaces them. A maximum still at 0 afterwards means nothing was found.
        Dim first = Long.MaxValue, last = 0L, firstNo = Long.MaxValue, lastNo = 0L
        For Each d As XmlNode In xdoc.SelectNodes("//c:entryHeader/c:entryDetail", ns)
            Dim day = DayOf(NodeText(d, "c:postingDate", ns))
            ' A line without a readable day still counts toward the entry numbers below.
            If day > 0 Then
                first = Math.Min(first, day)
                last = Math.Max(last, day)
            End If
            Dim no As Long
            If Long.TryParse(NodeText(d, "c:lineNumberCounter", ns), no) Then
                firstNo = Math.Min(firstNo, no)
                lastNo = Math.Max(lastNo, no)
            End If
        Next
        ' The ByRef results are set only when something was found, so the caller's values survive
        ' an empty book. Example: counters 5, 3 and 9 give firstLineNo "3" and lastLineNo "9".
        If last > 0 Then
            startLine = first
            endLine = last
        End If
        If lastNo > 0 Then
            firstLineNo = firstNo.ToString
            lastLineNo = lastNo.ToString
        End If
    End Sub

    ' Reads the book and leaves in DataSource a single table of the lines of the account (a main
    ' account of 3 characters, else a sub-account), the journal's Detail columns; returns it.
    Public Function DeSerializeForOneAccount(ByVal xdoc As XmlDocument, ByVal account As String) As DataTable
        ' Header and Detail are given typed columns before DeSerialize fills them, so values
        ' arrive as Date, Long, Integer or Decimal rather than text.
        Dim ds As New DataSet
        Dim header = ds.Tables.Add("Header")
        For Each c In {"EnteredDate:D", "Tarih:L", "EntryNumberCounter:I", "EntryNumber", "EntryComment", "EnteredBy", "FisTip:I", "TotalDebit:M", "TotalCredit:M"}
            AddTypedColumn(header, c)
        Next
        Dim detail = ds.Tables.Add("Detail")
        For Each c In {"LineNumber:M", "LineNumberCounter:I", "AccountMainID", "AccountMainDescription", "AccountSubID", "AccountSubDescription", "amount:M", "DebitCreditCode",
                       "Tarih:L", "PostingDate:D", "DocumentType", "DocumentTypeDescription", "DocumentNumber", "FisTip:I", "EvrakTarih:L", "DocumentDate:D", "DocumentReference", "DetailComment", "PaymentMethod"}
            AddTypedColumn(detail, c)
        Next
        ' The book is read as a journal without changing the part this object names.
        Dim keep = {Document_Info.PeriodCoveredStart, Document_Info.PeriodCoveredEnd}, keepId = Document_Info.UniqueID, keepComment = Document_Info.EntriesComment
        DataSource = ds
        ' MyClass runs this class's DeSerialize even when a subclass overrides it.
        MyClass.DeSerialize(xdoc)
        Document_Info.PeriodCoveredStart = keep(0)
        Document_Info.PeriodCoveredEnd = keep(1)
        Document_Info.UniqueID = keepId
        Document_Info.EntriesComment = keepComment

        ' Clone copies Detail's columns but no rows. A new table is needed because detail already
        ' belongs to ds, and a table can be in only one DataSet.
        Dim lines = detail.Clone
        lines.TableName = "Detail"
        ' An account longer than 3 characters is matched against AccountSubID, otherwise against
        ' AccountMainID. Null or empty keeps every line.
        Dim col = If(account IsNot Nothing AndAlso account.Length > 3, "AccountSubID", "AccountMainID")
        For Each r As DataRow In detail.Rows
            If String.IsNullOrEmpty(account) OrElse r(col).ToString = account Then lines.ImportRow(r)
        Next
        ' Afterwards DataSource holds one table, so members that need Tables(1), such as
        ' JournalEntryCount and Validate, see fewer than two tables.
        DataSource = New DataSet
        DataSource.Tables.Add(lines)
        Return lines
    End Function

    ''' <summary>
    ''' The spec is "Name" or "Name:T", with D Date, L Long, I Integer, M Decimal. No suffix or an
    ''' unknown letter gives String; "amount:M" gives a Decimal column named amount.
    ''' </summary>
    Private Shared Sub AddTypedColumn(ByVal t As DataTable, ByVal spec As String)
        Dim p = spec.Split(":"c)
        Dim type = GetType(String)
        If p.Length > 1 Then
            Select Case p(1)
                Case "D" : type = GetType(Date)
                Case "L" : type = GetType(Long)
                Case "I" : type = GetType(Integer)
                Case "M" : type = GetType(Decimal)
            End Select
        End If
        t.Columns.Add(p(0), type)
    End Sub

    ' Adds the book's lines to the trial balance: dt one row a main account (accountID,
    ' accountDescription, Debit, Credit, DebitBalance, CreditBalance), dtSub (when given) one a
    ' sub-account under its MainAccountID. Lines outside the posting days dt1..dt2, the entry
    ' numbers l1..l2 or the sub-accounts h1..h2 are left out; a bound of 0 or "" is not checked.
    Public Sub DeSerializeAcc(ByVal xdoc As XmlDocument, ByVal dt As DataTable, ByRef dtSub As DataTable, ByVal dt1 As Long, ByVal dt2 As Long, ByVal l1 As Long, ByVal l2 As Long, ByVal h1 As String, ByVal h2 As String)
        Dim ns = BookNamespaces(xdoc)
        For Each d As XmlNode In xdoc.SelectNodes("//c:entryHeader/c:entryDetail", ns)
            Dim day = DayOf(NodeText(d, "c:postingDate", ns))
            ' Bounds compare OADate day numbers. A line without a readable day has day 0, so it is
            ' dropped whenever dt1 is set.
            If dt1 > 0 AndAlso day < dt1 Then Continue For
            If dt2 > 0 AndAlso day > dt2 Then Continue For
            Dim no As Long
            ' An unreadable counter leaves no at 0, which fails any l1 bound but passes l2.
            Long.TryParse(NodeText(d, "c:lineNumberCounter", ns), no)
            If l1 > 0 AndAlso no < l1 Then Continue For
            If l2 > 0 AndAlso no > l2 Then Continue For
            Dim mainId = NodeText(d, "c:account/c:accountMainID", ns)
            Dim subId = NodeText(d, "c:account/c:accountSub/c:accountSubID", ns)
            ' A line without a sub-account uses its main account, so the h1..h2 range and dtSub
            ' still place it.
            If subId = "" Then subId = mainId
            ' The comparison is ordinal, character by character. With h1 "120" and h2 "121",
            ' sub-account "1201" is kept, while "13" is above "121" and is dropped.
            If Not String.IsNullOrEmpty(h1) AndAlso String.CompareOrdinal(subId, h1) < 0 Then Continue For
            If Not String.IsNullOrEmpty(h2) AndAlso String.CompareOrdinal(subId, h2) > 0 Then Continue For
            Dim amount As Decimal
            ' The amount is read with a dot as the decimal sign. An unparseable amount adds 0 yet
            ' still creates the account row.
            Decimal.TryParse(NodeText(d, "c:amount", ns), NumberStyles.Number, CultureInfo.InvariantCulture, amount)
            ' A code starting with "D" in any case is debit; anything else, empty included, is
            ' credit.
            Dim debit = NodeText(d, "c:debitCreditCode", ns).ToUpperInvariant.StartsWith("D")
            AddToBalance(dt, "accountID", mainId, NodeText(d, "c:account/c:accountMainDescription", ns), Nothing, debit, amount)
            If dtSub IsNot Nothing Then AddToBalance(dtSub, "AccountID", subId, NodeText(d, "c:account/c:accountSub/c:accountSubDescription", ns), mainId, debit, amount)
        Next
    End Sub

    Private Shared Sub AddToBalance(ByVal t As DataTable, ByVal idColumn As String, ByVal id As String, ByVal description As String, ByVal mainId As String, ByVal debit As Boolean, ByVal amount As Decimal)
        ' The row is found by a linear search on the id text, first match wins.
        Dim r = t.Rows.Cast(Of DataRow).FirstOrDefault(Function(x) x(idColumn).ToString = id)
        If r Is Nothing Then
            r = t.NewRow
            r(idColumn) = id
            ' Either casing of the description column is accepted. The description is written only
            ' when the row is created, so later lines' descriptions are ignored.
            r(If(t.Columns.Contains("accountDescription"), "accountDescription", "AccountDescription")) = description
            If mainId IsNot Nothing AndAlso t.Columns.Contains("MainAccountID") Then r("MainAccountID") = mainId
            r("Debit") = 0D
            r("Credit") = 0D
            t.Rows.Add(r)
        End If
        ' Debit and Credit were set to 0 on creation, so CDec never meets DBNull here.
        If debit Then r("Debit") = CDec(r("Debit")) + amount Else r("Credit") = CDec(r("Credit")) + amount
        ' The net shows on one side only. Debit 150 and credit 100 give DebitBalance 50 and
        ' CreditBalance 0; credit 200 instead gives 0 and 50.
        Dim net = CDec(r("Debit")) - CDec(r("Credit"))
        r("DebitBalance") = Math.Max(net, 0D)
        r("CreditBalance") = Math.Max(-net, 0D)
    End Sub

End Class
