Imports Link.Common.Data

Partial Public MustInherit Class Defter

    ' A book date kept as its OLE Automation serial (days since 1899-12-30); 0 means none.
    Public Class glDate
        ''' <summary>
        ''' Set only by the constructors and ReadOnly, so a glDate never changes after it is built;
        ''' every property, comparison and hash reads this one serial.
        ''' </summary>
        Private ReadOnly _value As Long

        ''' <summary>
        ''' Leaves the serial at 0, so a glDate built this way equals New glDate(0) and reads as the
        ''' "none" date.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Stores the number unchanged with no range check; ToJulian and LongValue hand the same
        ''' number back.
        ''' </summary>
        Public Sub New(ByVal julian As Long)
            _value = julian
        End Sub

        ''' <summary>
        ''' Int floors the OA value, so the time of day is dropped: 2024-01-15 18:00 has OA 45306.75
        ''' and is kept as 45306, the same serial as midnight that day.
        ''' </summary>
        Public Sub New(ByVal d As Date)
            _value = CLng(Int(d.ToOADate))
        End Sub

        Public Function ToJulian() As Long
            Return _value
        End Function

        ''' <summary>
        ''' FromOADate throws ArgumentException for serials outside its supported range; the "none"
        ''' serial 0 still converts, to 30.12.1899, so callers must check LongValue for 0 rather
        ''' than the Date.
        ''' </summary>
        Public Function ToDate() As Date
            Return Date.FromOADate(_value)
        End Function

        Public ReadOnly Property LongValue As Long
            Get
                Return _value
            End Get
        End Property

        Public ReadOnly Property Value As Date
            Get
                Return ToDate()
            End Get
        End Property

        ''' <summary>
        ''' Year, Month and Day each convert the serial again through ToDate; an unset date reports
        ''' year 1899.
        ''' </summary>
        Public ReadOnly Property Year As Integer
            Get
                Return ToDate.Year
            End Get
        End Property

        Public ReadOnly Property Month As Integer
            Get
                Return ToDate.Month
            End Get
        End Property

        Public ReadOnly Property Day As Integer
            Get
                Return ToDate.Day
            End Get
        End Property

        ''' <summary>
        ''' Always day.month.year with dots, so the unset date prints as 30.12.1899.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return ToDate.ToString("dd.MM.yyyy")
        End Function

        ''' <summary>
        ''' Only another glDate with the same serial is equal; Nothing gives False here, while the =
        ''' operator treats Nothing as serial 0, so glDate(0) = Nothing is True but
        ''' glDate(0).Equals(Nothing) is False.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            Dim o = TryCast(obj, glDate)
            Return o IsNot Nothing AndAlso o._value = _value
        End Function

        ''' <summary>
        ''' Hashing the same serial that Equals compares keeps equal dates in the same bucket of a
        ''' dictionary or set.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return _value.GetHashCode
        End Function

        ''' <summary>
        ''' Maps a missing glDate to serial 0, so the operators never throw on Nothing and order it
        ''' with the "none" date: Nothing &lt; New glDate(45306) is True.
        ''' </summary>
        Private Shared Function J(ByVal d As glDate) As Long
            Return If(d Is Nothing, 0, d._value)
        End Function

        ''' <summary>
        ''' All six operators compare whole-day serials, so two dates are equal exactly when they
        ''' fall on the same day.
        ''' </summary>
        Public Shared Operator =(ByVal a As glDate, ByVal b As glDate) As Boolean
            Return J(a) = J(b)
        End Operator

        Public Shared Operator <>(ByVal a As glDate, ByVal b As glDate) As Boolean
            Return J(a) <> J(b)
        End Operator

        Public Shared Operator <(ByVal a As glDate, ByVal b As glDate) As Boolean
            Return J(a) < J(b)
        End Operator

        Public Shared Operator >(ByVal a As glDate, ByVal b As glDate) As Boolean
            Return J(a) > J(b)
        End Operator

        Public Shared Operator <=(ByVal a As glDate, ByVal b As glDate) As Boolean
            Return J(a) <= J(b)
        End Operator

        Public Shared Operator >=(ByVal a As glDate, ByVal b As glDate) As Boolean
            Return J(a) >= J(b)
        End Operator
    End Class

    ' The company's e-Defter data: one row of the company database's entityInformation table.
    Public Class EntityInformation

        ' entityInformation.tasfiyeDurumu: 0 no liquidation; 1 the liquidation period (optTasfiye,
        ' "Tasfiye Dönemi"); 2 the period before it, ending on tasfiyeTarihi (optTasfiyeOncesi,
        ' "Tasfiye Öncesi Dönem"; the adapter's TasfiyeTarihiGetir reads 2).
        Public Enum TasfiyeDurumu
            ''' <summary>
            ''' Each number carries several names, so the names are aliases: TamTasfiye =
            ''' TasfiyeIslemiVar is True, and ToString on 1 or 2 need not return the name the code
            ''' used.
            ''' </summary>
            None = 0
            Tasfiye_Degil = 0
            TasfiyeninIlkYili = 1
            Tasfiye_Yapilan_Donemi_Kapsiyor = 1
            KismiTasfiye = 1
            TasfiyeIslemiVar = 2
            TasfiyeninSonrasindakiYillar = 2
            TamTasfiye = 2
        End Enum

        ''' <summary>
        ''' These holders start every string at "", so Load and readers never meet Nothing in them.
        ''' </summary>
        Public Class OrganizationIdentifierInfo
            Public OrganizationIdentifier As String = ""
            Public OrganizationDescription As String = ""
        End Class

        Public Class AddressInfo
            Public BuildingNumber As String = ""
            Public AddressStreet As String = ""
            Public AddressStreet2 As String = ""
            Public AddressCity As String = ""
            Public AddressCountry As String = ""
            Public AddressZipOrPostalCode As String = ""
        End Class

        Public Class PhoneInfo
            Public PhoneNumber As String = ""
            Public PhoneNumberDescription As String = ""
        End Class

        Public Class FaxInfo
            Public FaxNumber As String = ""
        End Class

        Public Class EmailInfo
            Public EmailAddress As String = ""
        End Class

        Public Class WebSiteInfo
            Public URL As String = ""
        End Class

        Public Class AccountantInformation
            Public Name As String = ""
            Public EngagementTypeDescription As String = ""
        End Class

        Public XbrlIdentifier As String = ""
        Public BatchID As String = ""
        Public BatchDescription As String = ""
        ''' <summary>
        ''' Each period date starts as glDate(0) instead of Nothing, so before Load it reads as the
        ''' "none" serial and FiscalYear gives 1899.
        ''' </summary>
        Public Property FiscalYearStart As New glDate(0)
        Public Property FiscalYearEnd As New glDate(0)
        Public Property LastJournalPeriodStart As New glDate(0)
        Public Property LastJournalPeriodEnd As New glDate(0)
        ''' <summary>
        ''' All three counters stay 0 until Load fills them from the lastJournal columns.
        ''' </summary>
        Public LastJournalLineNumber As Decimal
        Public LastJournalLineNumberCounter As Long
        Public LastJournalUniqueId As Integer
        ''' <summary>
        ''' Load stores whatever integer tasfiyeDurumu holds, so a number outside 0 to 2 passes
        ''' through unchecked.
        ''' </summary>
        Public CloseOutStatus As TasfiyeDurumu
        Public Property CloseOutDate As New glDate(0)
        Public KDVyeTabi As Boolean
        ' How the books are uploaded (entityInformation.defterYuklemeTercihi).
        Public Enum DefterYuklemeTercihi
            Tamami = 0
            GeciciVergiBazinda = 1
        End Enum

        Public DefterYuklemeSekli As DefterYuklemeTercihi
        Public BusinessDescription As String = ""
        Public OrganizationIdentifier As New OrganizationIdentifierInfo
        Public OrganizationAddr As New AddressInfo
        Public PhoneNumber As New PhoneInfo
        Public FaxNumber As New FaxInfo
        Public EmailAddress As New EmailInfo
        Public WebSite As New WebSiteInfo
        Public AccountantInfo As New AccountantInformation

        Public ReadOnly Property FiscalYear As Integer
            Get
                Return FiscalYearStart.Year
            End Get
        End Property

        ''' <summary>
        ''' True for any non-empty BatchID, including whitespace, since BatchID is not trimmed on
        ''' load.
        ''' </summary>
        Public ReadOnly Property UsingBatchID As Boolean
            Get
                Return Not String.IsNullOrEmpty(BatchID)
            End Get
        End Property

        ' Uploads by provisional tax period: defterYuklemeTercihi 1.
        Public ReadOnly Property GeciciVergiDonemleriBazindaYuklensin As Boolean
            Get
                Return DefterYuklemeSekli = 1
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing both for a column the table lacks and for DBNull, so Load reads rows
        ''' from tables missing some columns without throwing.
        ''' </summary>
        Private Shared Function Col(ByVal dr As DataRow, ByVal name As String) As Object
            If dr.Table.Columns.Contains(name) AndAlso dr(name) IsNot DBNull.Value Then Return dr(name)
            Return Nothing
        End Function

        ''' <summary>
        ''' Missing or null columns become "", never Nothing.
        ''' </summary>
        Private Shared Function Str(ByVal dr As DataRow, ByVal name As String) As String
            Dim v = Col(dr, name)
            Return If(v Is Nothing, "", v.ToString)
        End Function

        ''' <summary>
        ''' Missing, null or non-numeric values become 0; IsNumeric and CDec follow the current
        ''' culture when the value is text.
        ''' </summary>
        Private Shared Function Num(ByVal dr As DataRow, ByVal name As String) As Decimal
            Dim v = Col(dr, name)
            If v Is Nothing OrElse Not IsNumeric(v) Then Return 0
            Return CDec(v)
        End Function

        ''' <summary>
        ''' A Nothing row leaves every field as it was; otherwise each field is overwritten, and a
        ''' missing column resets it to 0, "" or glDate(0).
        ''' </summary>
        Public Sub Load(ByVal dr As DataRow)
            If dr Is Nothing Then Return
            ' Only the identifier is trimmed; the other strings keep their spaces.
            XbrlIdentifier = Str(dr, "entityIdentifier").Trim
            BatchID = Str(dr, "batchID")
            BatchDescription = Str(dr, "batchDescription")
            ' Dates are stored as numeric serials; CLng rounds a fractional value to the nearest
            ' even integer, so 45306.5 becomes 45306 and 45307.5 becomes 45308.
            FiscalYearStart = New glDate(CLng(Num(dr, "fiscalYearStart")))
            FiscalYearEnd = New glDate(CLng(Num(dr, "fiscalYearEnd")))
            LastJournalPeriodStart = New glDate(CLng(Num(dr, "lastJournalPeriodStart")))
            LastJournalPeriodEnd = New glDate(CLng(Num(dr, "lastJournalPeriodEnd")))
            LastJournalLineNumber = Num(dr, "lastJournalLineNumber")
            LastJournalLineNumberCounter = CLng(Num(dr, "lastJournalLineNumberCounter"))
            ' CInt throws OverflowException when the column holds a number beyond the Integer
            ' range.
            LastJournalUniqueId = CInt(Num(dr, "lastJournalUniqueId"))
            CloseOutStatus = CInt(Num(dr, "tasfiyeDurumu"))
            CloseOutDate = New glDate(CLng(Num(dr, "tasfiyeTarihi")))
            Dim kdv = Col(dr, "katmaDegereTabi")
            ' A numeric value counts as True when non-zero; any other value must read "True",
            ' ignoring case, so 1 and "true" give True while "Yes", 0 or a missing column give
            ' False.
            KDVyeTabi = kdv IsNot Nothing AndAlso (If(IsNumeric(kdv), CDec(kdv) <> 0, String.Compare(kdv.ToString, "True", True) = 0))
            DefterYuklemeSekli = CInt(Num(dr, "defterYuklemeTercihi"))
            BusinessDescription = Str(dr, "businessDescription")
            OrganizationIdentifier.OrganizationIdentifier = Str(dr, "organizationIdentifier")
            OrganizationIdentifier.OrganizationDescription = Str(dr, "organizationDescription")
            OrganizationAddr.BuildingNumber = Str(dr, "organizationBuildingNumber")
            OrganizationAddr.AddressStreet = Str(dr, "organizationAddressStreet")
            OrganizationAddr.AddressStreet2 = Str(dr, "organizationAddressStreet2")
            OrganizationAddr.AddressCity = Str(dr, "organizationAddressCity")
            OrganizationAddr.AddressCountry = Str(dr, "organizationAddressCountry")
            OrganizationAddr.AddressZipOrPostalCode = Str(dr, "organizationAddressZipOrPostalCode")
            PhoneNumber.PhoneNumber = Str(dr, "entityPhoneNumber")
            PhoneNumber.PhoneNumberDescription = Str(dr, "entityPhoneNumberDescription")
            FaxNumber.FaxNumber = Str(dr, "entityFaxNumber")
            EmailAddress.EmailAddress = Str(dr, "entityEmailAddress")
            WebSite.URL = Str(dr, "entityWebSite")
            AccountantInfo.Name = Str(dr, "accountantName")
            AccountantInfo.EngagementTypeDescription = Str(dr, "accountantEngagementTypeDescription")
        End Sub
    End Class

    ' The book being made: one row of the company database's documentInformation table.
    Public Class DocumentInfo
        Public DocumentId As Integer
        Public UniqueID As Integer
        Public EntriesType As DefterType
        Public EntriesComment As String = ""
        Public Creator As String = ""
        Public Property PeriodCoveredStart As New glDate(0)
        Public Property PeriodCoveredEnd As New glDate(0)
        Public CreatedVia As DefterCreatedVia
        Public DivisionMethod As Enums.EBookDivisionMethod
        Public LineNumberCounterStart As Integer
        Public LineNumberCounterEnd As Integer
        Public LineNumberEnd As Decimal
        Public ETTN As Guid
        ' Prefix of UniqueIDStr: YEV for the journal, KEB for the ledger.
        Friend Prefix As String = "YEV"

        ' The book needs its creator: the Windows user when the adapter set none.
        Public Sub CheckCreator()
            ' Only fills an empty creator; a name already set is kept.
            If String.IsNullOrEmpty(Creator) Then
                Creator = My.User.Name
                If Creator.Contains("\") Then Creator = Creator.Substring(Creator.LastIndexOf("\") + 1)
            End If
        End Sub

        ' e.g. YEV2024000123: prefix, year of the period, six-digit number.
        Public ReadOnly Property UniqueIDStr As String
            Get
                ' The year is padded to four digits and UniqueID to six, so prefix KEB, 2024 and
                ' 42 give KEB2024000042; a UniqueID above 999999 prints all its digits and
                ' lengthens the string.
                Return Prefix & PeriodCoveredStart.Year.ToString("0000") & UniqueID.ToString("000000")
            End Get
        End Property

        Public ReadOnly Property UniqueIDXbrlStr As String
            Get
                ' The XBRL form is the same string as UniqueIDStr.
                Return UniqueIDStr
            End Get
        End Property

        Public ReadOnly Property DocumentIdStr As String
            Get
                Return DocumentId.ToString
            End Get
        End Property

        ' The documentInfo comment: the organisation name with the branch description if any.
        Public Function GetDocumentEntriesComment(ByVal organizationDescription As String, ByVal batchDescription As String) As String
            ' Nothing or "" for the branch returns the organisation text alone; "A" with "B" gives
            ' "A - B".
            If String.IsNullOrEmpty(batchDescription) Then Return organizationDescription
            Return organizationDescription & " - " & batchDescription
        End Function
    End Class

    ' Parts of a book file name (e.g. 1234567890-202401-Y-000001.zip): VKN, period, type (Y/K), part.
    Public Class eDefterFileStructure
        ''' <summary>
        ''' Every part is kept as text, so leading zeros in the period and part number survive.
        ''' </summary>
        Public VKN As String = ""
        Public Period As String = ""
        Public EntriesType As String = ""
        Public PartNo As String = ""
        Public IsBerat As Boolean
    End Class

    ' A book of a period with the paths of its files.
    Public Class DefterDocument
        Public DocumentID As Integer
        Public UniqueID As String = ""
        Public EntriesType As DefterType
        ''' <summary>
        ''' Paths default to "", so an unset path reads as empty rather than Nothing.
        ''' </summary>
        Public DefterUnSignedFullPath As String = ""
        Public DefterSignedFullPath As String = ""
        Public BeratFullPath As String = ""
        Public BeratZIPFullPath As String = ""
    End Class

    ' What GİB answered about a berat package.
    Public Class BeratDurumGIB
        Public PaketKimligi As String = ""
        Public DurumKodu As Integer
        Public DurumAciklama As String = ""
        ' The error code the answer stands for (DefterException.ErrorType), 0 when none.
        Public DefterExceptions As Integer
    End Class

    ' A book of a period (named by the workflow's imports).
    Public Class DefterBilgi
    End Class

    ''' <summary>
    ''' Callers supply a function with no arguments that returns the PIN text; the delegate type
    ''' itself sets no rule for an empty or Nothing result.
    ''' </summary>
    Public Delegate Function SmartCardPinDelegate() As String

End Class
