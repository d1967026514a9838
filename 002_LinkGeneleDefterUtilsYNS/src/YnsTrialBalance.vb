' Supplies trial balance data for this ERP: an empty FileName, and monthly debit and credit sums
' per main account read from MHS004 journal entries.
Imports Link.Common.Data
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils
Public Class YnsTrialBalance
    Inherits TrialBalance

    Public Overrides ReadOnly Property FileName As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Covers the calendar month of PeriodCoveredStart, from its 1st day to the end day given by
    ''' Defter.DefterBitTarih. It reads through the period-specific DAL when FindRelatedPeriod is
    ''' set. Grouping by MHS004_BorcAlacak yields up to one D and one C row per main account, and no
    ''' main-account filter is applied.
    ''' </summary>
    Public Overrides Function LoadHesapDetayiFromERP() As DataTable
        Dim sqlSelect As String
        Dim dt As DataTable
        Dim relatedDal As DAL

        Dim basl = New Date(CInt(Document_Info.PeriodCoveredStart.Year), CInt(Document_Info.PeriodCoveredStart.Month), 1)
        Dim day = basl
        Dim longBasTarih As Long = Int(day.ToOADate())
        Dim longBitTarih As Long = Defter.DefterBitTarih(longBasTarih)
        If FindRelatedPeriod Then
            relatedDal = Generics.ExtensionObject.GetPeriodDal(longBasTarih, Me.Dal)
        Else
            relatedDal = Me.Dal
        End If


        Dim strWHERE As String = "MHS004_IslemTarihi>=" & longBasTarih & " AND MHS004_IslemTarihi <= " & longBitTarih & " "

        sqlSelect = "SELECT MHS002_AnaHesapKodu AS AccountMainID,MHS002_AnaHesapAdi AS AccountMainDescription,SUM(MHS004_Tutar) AS amount,(CASE WHEN MHS004_BorcAlacak=0 THEN 'D' ELSE 'C' END) AS DebitCreditCode " &
            "FROM MHS004 LEFT JOIN MHS003 ON MHS004_AltHesapKodu=MHS003_AltHesapKodu " &
                    "LEFT JOIN MHS002 ON LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu " &
            "WHERE " & strWHERE & " " &
            "GROUP BY MHS002_AnaHesapKodu,MHS002_AnaHesapAdi,MHS004_BorcAlacak ORDER BY MHS002_AnaHesapKodu,MHS004_BorcAlacak"
        dt = relatedDal.GetDataTable(sqlSelect, "HesapDetayiFromERP", CType(1, DAL.OpenTableOptions))
        Return dt
    End Function

End Class
