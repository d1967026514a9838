' Implements a journal ledger over the MHS004 entry table. It loads a period's entries into a
' header/detail DataSet, numbers journal lines on approval, splits a period into parts that stay
' under a maximum line count, and supplies control and total queries to the base Journal. Approval
' runs inside a Dal transaction: the base Approve runs first, then each line in the selection gets
' a consecutive MHS004_YevmiyeSiraNo continuing from Entity_Information.LastJournalLineNumber, and
' the last approved entry is written to a lock record. The lock is stored as GEN14MHS key/value
' rows when DBVer is 700 or more, or at fixed offsets inside one GENMHS record buffer otherwise,
' and each lock writer branches on DBVer the same way. Removing an approval rewrites the same lock
' fields from the journal that is now last, or zeroes them.
Imports System.Data.SqlClient
Imports Link.Common.Data
Imports Link.Common.DDLToClass
Imports Link.Common.Data.DAL
Imports System.Xml
Imports Link.Common.Admin
Imports Microsoft.VisualBasic
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils.Enums
Imports Link.Genel.eDefter.Utils.Defter

Public Class YnsJournal
    Inherits Journal
    ''' <summary>
    ''' Record number and size that together locate the single GENMHS row holding the older-format
    ''' lock record; GenValueBuffer and UpdateGEN use this pair to read and write it.
    ''' </summary>
    Private Const YEVMIYE_RECNO As Int32 = 2470
    Private Const YEVMIYE_RECSIZE As Integer = 128

    ''' <summary>
    ''' Widths in characters of the lock record's fields. The date field is two characters, which
    ''' matches the two bytes the Long overload of WriteGEN stores.
    ''' </summary>
    Private Const YEVMIYE_TARIH_RECLEN As Integer = 2
    Private Const YEVMIYE_MADDENO_RECLEN As Integer = 9
    Private Const YEVMIYE_FISTIPI_RECLEN As Integer = 1
    Private Const YEVMIYE_FISNO_RECLEN As Integer = 9
    Private Const YEVMIYE_MOVEFLAG_RECLEN As Integer = 1

    ''' <summary>
    ''' Zero-based character positions of the fields inside the record buffer; the WriteGEN
    ''' overloads write starting at these indexes, so changing one moves where that field lands in
    ''' the stored record.
    ''' </summary>
    Private Const YEVMIYE_TARIH_OFFSET As Integer = 18
    Private Const YEVMIYE_MADDENO_OFFSET As Integer = 60
    Private Const YEVMIYE_FISTIPI_OFFSET As Integer = 26
    Private Const YEVMIYE_FISNO_OFFSET As Integer = 69
    Private Const YEVMIYE_MOVEFLAG_OFFSET As Integer = 78

    ''' <summary>
    ''' Subtracted from the period-end day value before it is written to the older lock record's
    ''' date field; when no journal remains, 0 is written instead.
    ''' </summary>
    Private Const DAYSFROM_1900_2_1950 As Integer = 18264

    ''' <summary>
    ''' Caches the database version; -1 means it has not been read yet.
    ''' </summary>
    Private _dbVer As Integer = -1
    Private ReadOnly Property DBVer As Integer
        Get
            If _dbVer < 0 Then
                ' Takes Generics.MasterDbName from index 8 onward and converts it to Integer
                ' implicitly, once per instance. A name shorter than nine characters or with a
                ' non-numeric tail throws here. A result of 700 or more selects the GEN14MHS
                ' key/value storage for the lock.
                _dbVer = Link.Common.Utils.Generics.MasterDbName.Substring(8)
            End If
            Return _dbVer
        End Get
    End Property

    ''' <summary>
    ''' GENId under which WriteGenValue reads and writes every GEN14MHS row of the lock.
    ''' </summary>
    Private _sonIslemSection As Integer = 20021


    ''' <summary>
    ''' Builds the DataSet for the whole document period, with no MaddeNo range, before the base
    ''' Load runs. forceDetailLoad is passed only to the base.
    ''' </summary>
    Public Overrides Sub Load(Optional ByVal forceDetailLoad As Boolean = False)
        'sayfaların toplamını al.
        LoadYevmiyeData()

        MyBase.Load(forceDetailLoad)
    End Sub
    ''' <summary>
    ''' Loads only entries whose MaddeNo lies between first and last. When first is 0, the whole
    ''' period is loaded.
    ''' </summary>
    Public Overrides Sub LoadWithLineNumberCounter(ByVal first As Integer, ByVal last As Integer)
        Try
            ' The totals are checked after the data is read and before the base Load, so a total
            ' mismatch stops the load before any page work.
            LoadYevmiyeData(first, last)
            ValidateTotals()
            MyBase.Load()
            ' Success is logged against this document's id. Each failure path logs the error and
            ' rethrows it, so callers still see the exception.
            LogDocument(Document_Info.DocumentId.ToString, DefterType.YevmiyeDefteri,
                        DefterSteps.YevmiyeDefteriYuklendi,
                        MessageType.Info, 0, Document_Info.UniqueIDStr & " yevmiye defteri yüklendi.")
        Catch exSQL As SqlException
            ' SqlException is logged with its server error number; any other exception is logged
            ' with number 0.
            LogDocument(Document_Info.DocumentId.ToString, DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklendi,
                       MessageType.Err, exSQL.Number, exSQL.ToString)
            Throw exSQL
        Catch ex As Exception
            LogDocument(Document_Info.DocumentId.ToString, DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklendi,
                       MessageType.Err, 0, ex.ToString)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Assigns MHS004_YevmiyeSiraNo to every line dated within the document period and records the
    ''' last approved entry as the lock. The base Approve, the numbering updates and
    ''' UpdateJournalInformation run between BeginTransaction and Commit, so a failure in any of
    ''' them rolls the others back. The pages are reloaded only after Commit.
    ''' </summary>
    Public Overrides Sub Approve()
        Dim basTarihJul As Long = Document_Info.PeriodCoveredStart.ToJulian
        Dim bitTarihJul As Long = Document_Info.PeriodCoveredEnd.ToJulian

        Dim sonMadde As Long
        Dim query As String = Nothing
        Dim lineNumberCounterHelper As Decimal
        Dim qry As String
        Dim drs As DataTable

        '0.0.2 - Yevmiye Sıra Numarasını en sondan al..
        lineNumberCounterHelper = Entity_Information.LastJournalLineNumber


        ' Orders by date, MaddeNo, voucher type, voucher number, debit before credit (BorcAlacak 0
        ' first) and SiraNo. This is the same order the detail query in LoadYevmiyeData uses, so
        ' the assigned numbers follow the order in which the lines are shown.
        qry = "SELECT MHS004_Row_ID,MHS004_MaddeNo FROM MHS004 WHERE " &
                                  "MHS004_IslemTarihi>=" & basTarihJul & " AND " &
                                  "MHS004_IslemTarihi <= " & bitTarihJul & " " &
                                  "ORDER BY MHS004_IslemTarihi,MHS004_MaddeNo,MHS004_FisTipi,MHS004_FisNo,MHS004_BorcAlacak,MHS004_SiraNo"

        Try
            Dal.BeginTransaction()
            ''Hesap bakiyelerini güncelle
            MyBase.Approve()
            ' The selection is read after the base Approve and inside the same transaction.
            drs = Dal.GetDataTable(qry, "MHS004", DAL.OpenTableOptions.AllData)
            For ix = 0 To drs.Rows.Count - 1
                ' The counter is Decimal and continues from LastJournalLineNumber, so numbers keep
                ' rising across consecutive approved periods instead of restarting.
                lineNumberCounterHelper = lineNumberCounterHelper + 1
                ' Each UPDATE is appended to one CRLF-separated batch. The flush test uses the
                ' absolute counter, not the batch length. Starting from 120, lines get 121 to 150
                ' and the first flush carries 30 statements; after that, each flush carries 50.
                query = query &
                                        "UPDATE MHS004 SET MHS004_YevmiyeSiraNo=" & lineNumberCounterHelper & " WHERE MHS004_Row_ID=" & drs.Rows(ix)(0).ToString() & vbCrLf
                '50 lik paketler halinde yaz...
                If lineNumberCounterHelper Mod 50 = 0 Then
                    'Yevmiye Sıra numaralarını güncelle
                    Dal.ExecuteNonQuery(query)
                    query = String.Empty
                End If
            Next

            ' Sends whatever is left after the last multiple of 50. With no rows the string is
            ' still Nothing, so nothing is executed.
            If Not String.IsNullOrWhiteSpace(query) Then
                'Yevmiye Sıra numaralarını güncelle
                Dal.ExecuteNonQuery(query)
            End If

            If drs.Rows.Count > 0 Then
                'Kilitle işlemi için kullanılan değişkenler
                sonMadde = drs.Rows(drs.Rows.Count - 1)("MHS004_MaddeNo")
                LockJournalPeriod(sonMadde, String.Empty)
            Else
                ' With no lines in the period, the entity's previous MaddeNo carries over and only
                ' the lock's date is moved to the period end; the voucher fields keep their
                ' earlier values.
                sonMadde = Entity_Information.LastJournalLineNumberCounter

                'Akıllı damgalar kullanılacağı için YNS15 dbversiyonu için farklı dosya kitleme işlemi yapılıyor.
                If DBVer >= 700 Then
                    ' The date is stored as month/day/year text without zero padding, so month 3,
                    ' day 5 gives "3/5/" followed by the year.
                    WriteGenValue(_sonIslemSection, "YevmiyeTarihi", Document_Info.PeriodCoveredEnd.Month.ToString & "/" & Document_Info.PeriodCoveredEnd.Day.ToString & "/" & Document_Info.PeriodCoveredEnd.Year.ToString)
                Else
                    'Kitle kaydında da Tarih bilgisi bulunuyor...
                    WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                            YEVMIYE_TARIH_OFFSET, YEVMIYE_TARIH_RECLEN,
                            bitTarihJul - DAYSFROM_1900_2_1950)

                End If

            End If
            'Yevmiye onayı durumunu bu kısımda veritabanına kaydetmemiz gerekiyor.
            UpdateJournalInformation(lineNumberCounterHelper, sonMadde)
            ' Commit happens only after UpdateJournalInformation. It receives the final counter,
            ' which equals the starting value when nothing was numbered, and the MaddeNo chosen
            ' above.
            Dal.Commit()
        Catch ex As Exception
            ' Rollback undoes the numbering and the base balance updates. The exception is
            ' rethrown, so the reload below is not reached.
            Dal.Rollback()
            Throw ex
        End Try
        'Sayfaları tekrar yükle.
        Load()

    End Sub
    ''' <summary>
    ''' Numbers lines as Approve does, but the selection can be a MaddeNo range. A positive
    ''' basMaddeNo selects entries basMaddeNo..bitMaddeNo regardless of date; otherwise the
    ''' document's date range is used. After Commit, it reloads the same range and then runs the
    ''' base ApproveByLineNumberCounter.
    ''' </summary>
    Public Overrides Sub ApproveByLineNumberCounter(ByVal basMaddeNo As Integer, ByVal bitMaddeNo As Integer)
        Dim basTarihJul As Long = Document_Info.PeriodCoveredStart.ToJulian
        Dim bitTarihJul As Long = Document_Info.PeriodCoveredEnd.ToJulian
        Dim eDefterPartiOnayi As EBookDivisionMethod
        Dim sonMadde As Long
        Dim query As String = Nothing
        Dim tempJournalTable As DataTable
        Dim condition As String
        Dim lineNumberCounterHelper As Decimal
        Dim qry As String

        If basMaddeNo > 0 Then
            eDefterPartiOnayi = EBookDivisionMethod.LineNumberCounterMethod
        Else
            eDefterPartiOnayi = EBookDivisionMethod.TransactionDateMethod
        End If

        ' The chosen condition is reused later to find the row holding the last assigned number,
        ' so both queries look at the same set of lines.
        If eDefterPartiOnayi = EBookDivisionMethod.TransactionDateMethod Then
            condition = "MHS004_IslemTarihi>=" & basTarihJul & " AND " &
                                  "MHS004_IslemTarihi <= " & bitTarihJul & " "
        Else
            condition = "MHS004_MaddeNo>=" & basMaddeNo & " AND " &
                                  "MHS004_MaddeNo <= " & bitMaddeNo & " "
        End If
        '0.0.2 - Yevmiye Sıra Numarasını en sondan al..
        lineNumberCounterHelper = Entity_Information.LastJournalLineNumber

        ' Only row ids are read here. The fields needed for the lock are fetched afterwards for a
        ' single row.
        qry = "SELECT MHS004_Row_ID FROM MHS004 WHERE " & condition & " ORDER BY MHS004_IslemTarihi,MHS004_MaddeNo,MHS004_FisTipi,MHS004_FisNo,MHS004_BorcAlacak,MHS004_SiraNo"

        Try
            Dal.BeginTransaction()
            ''Hesap bakiyelerini güncelle
            MyBase.Approve()
            tempJournalTable = Dal.GetDataTable(qry, "MHS004", OpenTableOptions.AllData)

            For ix = 0 To tempJournalTable.Rows.Count - 1
                lineNumberCounterHelper = lineNumberCounterHelper + 1
                ' Batching works as in Approve: a flush fires whenever the running counter reaches
                ' a multiple of 50, and the remainder is sent after the loop.
                query = query &
                                        "UPDATE MHS004 SET MHS004_YevmiyeSiraNo=" & lineNumberCounterHelper & " WHERE MHS004_Row_ID=" & tempJournalTable.Rows(ix)(0).ToString() & vbCrLf
                '50 lik paketler halinde yaz...
                If lineNumberCounterHelper Mod 50 = 0 Then
                    'Yevmiye Sıra numaralarını güncelle
                    Dal.ExecuteNonQuery(query)
                    query = String.Empty
                End If
            Next
            If Not String.IsNullOrWhiteSpace(query) Then
                'Yevmiye Sıra numaralarını güncelle
                Dal.ExecuteNonQuery(query)
            End If
            ' Unlike Approve, this writes the period-end date to the lock even when lines were
            ' numbered.
            If DBVer >= 700 Then
                WriteGenValue(_sonIslemSection, "YevmiyeTarihi", Document_Info.PeriodCoveredEnd.Month.ToString & "/" & Document_Info.PeriodCoveredEnd.Day.ToString & "/" & Document_Info.PeriodCoveredEnd.Year.ToString)
            Else
                'Kitle kaydında da Tarih bilgisi bulunuyor...
                WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                            YEVMIYE_TARIH_OFFSET, YEVMIYE_TARIH_RECLEN,
                            bitTarihJul - DAYSFROM_1900_2_1950)

            End If

            ' True only when at least one line was numbered. The row carrying the highest number
            ' just assigned supplies the lock's voucher type, number and MaddeNo. Rows(0) is read
            ' without a count check.
            If lineNumberCounterHelper > Entity_Information.LastJournalLineNumber Then
                qry = "SELECT MHS004_FisTipi,MHS004_MaddeNo,MHS004_FisNo,MHS004_IslemTarihi FROM MHS004 WHERE " & condition & " AND MHS004_YevmiyeSiraNo=" & lineNumberCounterHelper
                tempJournalTable = Dal.GetDataTable(qry, "MHS004", OpenTableOptions.AllData)
                Dim row As DataRow = tempJournalTable.Rows(0)
                ' Left-pads with zeros and keeps the last six characters, so FisNo 42 becomes
                ' "000042".
                Dim fisNo As String = Microsoft.VisualBasic.Right(New String("0", 6) & row("MHS004_FisNo").ToString, 6)
                Dim maddeNo As String = Microsoft.VisualBasic.Right(New String("0", 6) & row("MHS004_MaddeNo").ToString, 6)

                'Akıllı damgalar kullanılacağı için YNS15 dbversiyonu için farklı dosya kitleme işlemi yapılıyor.
                If DBVer >= 700 Then
                    WriteGenValue(_sonIslemSection, "YevmiyeFisTipi", row("MHS004_FisTipi").ToString())
                    WriteGenValue(_sonIslemSection, "YevmiyeFisNo", fisNo)
                    WriteGenValue(_sonIslemSection, "YevmiyeMadde", maddeNo)
                Else
                    ' Older layout: the voucher type is one character, and number and MaddeNo are
                    ' zero-padded on the left to nine characters ("000042" is stored as
                    ' "000000042"). The move flag is then set to "X".
                    WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_FISTIPI_OFFSET, YEVMIYE_FISTIPI_RECLEN,
                        row("MHS004_FisTipi").ToString())
                    WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_FISNO_OFFSET, YEVMIYE_FISNO_RECLEN,
                        fisNo, "0"c, "Right")
                    WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_MADDENO_OFFSET, YEVMIYE_MADDENO_RECLEN,
                        maddeNo, "0"c, "Right")
                    WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_MOVEFLAG_OFFSET, YEVMIYE_MOVEFLAG_RECLEN, "X")
                End If

                ' With nothing numbered, sonMadde falls back to the entity's last approved MaddeNo
                ' instead.
                sonMadde = row("MHS004_MaddeNo")
                row = Nothing
            Else
                sonMadde = Entity_Information.LastJournalLineNumberCounter
            End If
            'Yevmiye onayı durumunu bu kısımda veritabanına kaydetmemiz gerekiyor.
            UpdateJournalInformation(lineNumberCounterHelper, sonMadde)
            Dal.Commit()

        Catch ex As Exception
            Dal.Rollback()
            Throw ex
        End Try
        'Sayfaları tekrar yükle...
        LoadWithLineNumberCounter(basMaddeNo, bitMaddeNo)
        MyBase.ApproveByLineNumberCounter(basMaddeNo, bitMaddeNo)
    End Sub

    ''' <summary>
    ''' Runs the base split step first. It then numbers the period through DoApprove only when no
    ''' documentInformation row lies inside the period bounds; an existing row means numbers were
    ''' given earlier, and that is only logged.
    ''' </summary>
    Public Overrides Sub ApproveAndAutoSplit(ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer)
        Try
            Dim tempTable As DataTable
            Dim sqlstat As String

            MyBase.ApproveAndAutoSplit(journalPeriodYear, journalPeriodMonth)
            ' A documentInformation row counts only when its whole covered range falls inside this
            ' document's range.
            sqlstat = "SELECT * FROM documentInformation WHERE PeriodCoveredStart>=" & Document_Info.PeriodCoveredStart.ToJulian.ToString() & " AND PeriodCoveredEnd<=" & Document_Info.PeriodCoveredEnd.ToJulian.ToString()
            tempTable = Dal.ExecuteDataTable(sqlstat)
            If tempTable.Rows.Count = 0 Then
                LogDocument("0", DefterType.YevmiyeDefteri, DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi, MessageType.Info, 0, "YevmiyeSiraNo oluşturuluyor...")
                DoApprove()
            Else
                LogDocument("0", DefterType.YevmiyeDefteri, DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi, MessageType.Info, 0, "YevmiyeSiraNo önceden verilmiş!")
            End If
            ' The success message names the approved month by formatting the first day of
            ' journalPeriodYear/journalPeriodMonth as year and month name.
            LogDocument("0", DefterType.YevmiyeDefteri,
            DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi, MessageType.Info, 0, New Date(journalPeriodYear, journalPeriodMonth, 1).ToString("yyyy MMMM") & " yevmiye defteri onaylandı.")
        Catch exSQL As SqlException
            ' Errors from the base split or from numbering are logged under document id "0" and
            ' rethrown.
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, exSQL.Number, exSQL.ToString)
            Throw exSQL
        Catch ex As Exception
            LogDocument("0", DefterType.YevmiyeDefteri,
                        DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                        MessageType.Err, 0, ex.ToString)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the smallest MaddeNo dated within the document period, or 0 when there is none.
    ''' </summary>
    Public Overrides Function GetFirstLineNumberCounter_InPeriod() As Integer
        Dim res As Integer

        Try
            Dim sqlstat As String
            Dim tempTable As DataTable

            LogDocument("0", DefterType.YevmiyeDefteri,
                        DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                        MessageType.Info, 0, "Yevmiye dönemine ait ilk MaddeNo alınıyor...")
            res = 0

            sqlstat = "SELECT MIN(MHS004_MaddeNo)" &
                            " FROM MHS004" &
                            " WHERE MHS004_IslemTarihi>=" & Document_Info.PeriodCoveredStart.ToJulian.ToString &
                            " AND MHS004_IslemTarihi<=" & Document_Info.PeriodCoveredEnd.ToJulian.ToString &
                            " "

            tempTable = Dal.ExecuteDataTable(sqlstat)
            ' The early return covers only a missing or rowless table. MIN over no matching lines
            ' still yields one row holding NULL, which reaches the warning branch below instead.
            If IsNothing(tempTable) OrElse tempTable.Rows.Count = 0 Then
                Return res
            End If
            ' IsNumeric is False for DBNull, so an empty period keeps res at 0 and logs a warning.
            If IsNumeric(tempTable.Rows(0)(0)) = True Then
                res = tempTable.Rows(0)(0)
            Else
                LogDocument("0", DefterType.YevmiyeDefteri,
                            DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                            MessageType.Warn, 0, "Yevmiye dönemi içerisinde kayıt yok. İlk MaddeNo='" & res.ToString() & "'")
            End If
            ' Logged at Warn level on every path, including when a value was found.
            LogDocument("0", DefterType.YevmiyeDefteri,
                            DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                            MessageType.Warn, 0, "Yevmiye dönemine ait ilk MaddeNo='" & res.ToString() & "'")
            Return res
        Catch exSQL As SqlException
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, exSQL.Number, exSQL.ToString)
            Throw exSQL

        Catch ex As Exception
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, 0, ex.ToString)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Like GetFirstLineNumberCounter_InPeriod, but counts only entries after the entity's last
    ''' approved MaddeNo, giving the first entry still waiting for approval. If the last approved
    ''' MaddeNo is 56 and the period holds entries 50 to 80, the result is 57 when that entry
    ''' exists.
    ''' </summary>
    Public Overrides Function GetFirstLineNumberCounter_ToBeApproved_InPeriod() As Integer
        Dim res As Integer
        Try
            Dim sqlstat As String
            Dim tempTable As DataTable

            MyBase.GetFirstLineNumberCounter_ToBeApproved_InPeriod()

            LogDocument("0", DefterType.YevmiyeDefteri,
                        DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                        MessageType.Info, 0, "Yevmiye dönemine ait ilk onaylanacak MaddeNo alınıyor...")
            res = 0

            ' The extra condition MaddeNo > LastJournalLineNumberCounter skips entries already
            ' covered by an earlier approval.
            sqlstat = "SELECT MIN(MHS004_MaddeNo)" &
                            " FROM MHS004" &
                            " WHERE MHS004_IslemTarihi>=" & Document_Info.PeriodCoveredStart.ToJulian.ToString &
                            " AND MHS004_IslemTarihi<=" & Document_Info.PeriodCoveredEnd.ToJulian.ToString &
                            " AND MHS004_MaddeNo>" & Entity_Information.LastJournalLineNumberCounter.ToString &
                            " "
            tempTable = Dal.ExecuteDataTable(sqlstat)
            If IsNothing(tempTable) OrElse tempTable.Rows.Count = 0 Then
                Return res
            End If
            If IsNumeric(tempTable.Rows(0)(0)) = True Then
                res = tempTable.Rows(0)(0)
            Else
                LogDocument("0", DefterType.YevmiyeDefteri,
                            DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                            MessageType.Warn, 0, "Yevmiye dönemi içerisinde kayıt yok. İlk MaddeNo='" & res.ToString() & "'")
            End If
            LogDocument("0", DefterType.YevmiyeDefteri,
                            DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                            MessageType.Warn, 0, "Yevmiye dönemine ait ilk MaddeNo='" & res.ToString() & "'")
            Return res

        Catch exSQL As SqlException
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, exSQL.Number, exSQL.ToString)
            Throw exSQL

        Catch ex As Exception
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, 0, ex.ToString)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the largest MaddeNo dated within the document period. ExecuteScalar returns DBNull
    ''' when no line matches; DBNull is not numeric, so the result stays 0.
    ''' </summary>
    Public Overrides Function GetLastLineNumberCounter() As Integer
        Dim ret As Integer
        Dim res As Object

        Try
            Dim sqlstat As String

            LogDocument("0", DefterType.YevmiyeDefteri,
                    DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                    MessageType.Info, 0, "Yevmiye dönemine ait son MaddeNo alınıyor...")
            ret = 0

            sqlstat = "SELECT MAX(MHS004_MaddeNo)" &
                            " FROM MHS004" &
                            " WHERE MHS004_IslemTarihi>=" & Document_Info.PeriodCoveredStart.ToJulian.ToString &
                            " AND MHS004_IslemTarihi<=" & Document_Info.PeriodCoveredEnd.ToJulian.ToString &
                            " "
            res = Dal.ExecuteScalar(sqlstat)
            If Not res Is Nothing AndAlso IsNumeric(res) = True Then
                ret = res
            End If

            LogDocument("0", DefterType.YevmiyeDefteri,
                            DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                            MessageType.Warn, 0, "Yevmiye dönemine son MaddeNo='" & ret.ToString() & "'")
            Return ret
        Catch exSQL As SqlException
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, exSQL.Number, exSQL.ToString)
            Throw exSQL

        Catch ex As Exception
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, 0, ex.ToString)
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Returns the largest MaddeNo of the journal period before the given month, or 0 when that
    ''' period has no lines.
    ''' </summary>
    Public Overrides Function GetLastLineNumberCounterOfPeriod(ByVal iJournalYear As Integer, ByVal iJournalMonth As Integer) As Integer
        Dim ret As Integer
        Dim prevDateStart As glDate
        Dim prevDateEnd As glDate
        Dim res As Object

        Try
            Dim sqlstat As String
            Dim jul As Long
            Dim tempTable As New DataTable

            Dim journalDate = New DateTime(iJournalYear, iJournalMonth, 1)
            With journalDate
                ' The DateTime has no time part, so Int(ToOADate) is the whole-day serial of the
                ' month's first day. Minus one gives the last day of the previous month.
                jul = Int(.ToOADate) - 1
            End With

            ' DefterBasTarih and DefterBitTarih are given that day to produce the start and end of
            ' the period searched.
            prevDateStart = New glDate(DefterBasTarih(jul))
            prevDateEnd = New glDate(DefterBitTarih(jul))

            LogDocument("0", DefterType.YevmiyeDefteri,
                        DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                        MessageType.Info, 0, "Yevmiye dönemine ait son MaddeNo alınıyor...")
            ret = 0

            sqlstat = "SELECT MAX(MHS004_MaddeNo)" &
                            " FROM MHS004" &
                            " WHERE MHS004_IslemTarihi>=" & prevDateStart.ToJulian.ToString &
                            " AND MHS004_IslemTarihi<=" & prevDateEnd.ToJulian.ToString &
                            " "
            res = Dal.ExecuteScalar(sqlstat)
            ' A NULL MAX, meaning no lines in that period, is rejected by IsNumeric, so 0 is
            ' returned.
            If Not res Is Nothing AndAlso IsNumeric(res) = True Then
                ret = res
            End If

            LogDocument("0", DefterType.YevmiyeDefteri,
                            DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                            MessageType.Warn, 0, "Yevmiye dönemine son MaddeNo='" & ret.ToString() & "'")
            Return ret
        Catch exSQL As SqlException
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, exSQL.Number, exSQL.ToString)
            Throw exSQL

        Catch ex As Exception
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, 0, ex.ToString)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the lines whose amount text has non-zero digits beyond iDigitsInDecimal decimals, or
    ''' Nothing when there are none.
    ''' </summary>
    Public Overrides Function JournalDataDecimal_DiffersInDigits(Optional ByVal iDigitsInDecimal As Integer = 2) As DataTable
        Dim JournalStartDateJul As Long
        Dim tempTable As DataTable
        Dim journalEndDate As glDate
        Try

            Dim sqlstat As String

            ' Before any journal has been approved, LastJournalPeriodEnd is 0 and the range starts
            ' the day before the fiscal year start. Otherwise it starts at the last journal's end,
            ' and that day is included by the >= test.
            If Entity_Information.LastJournalPeriodEnd.ToJulian = 0 Then
                JournalStartDateJul = Entity_Information.FiscalYearStart.ToJulian - 1
            Else
                JournalStartDateJul = Entity_Information.LastJournalPeriodEnd.ToJulian
            End If

            ' The end of the range is DefterBitTarih of the start value.
            journalEndDate = New glDate(DefterBitTarih(JournalStartDateJul))
            Dim nTutarDigitsInner As Integer
            nTutarDigitsInner = 2

            ' RIGHT(text,2) keeps the last two characters of the amount text. SUBSTRING then
            ' starts at position iDigitsInDecimal+1 with length 2-iDigitsInDecimal to pick the
            ' digits past the allowed count. With iDigitsInDecimal=1 and text "12.35": TutarOuter
            ' is "35", SUBSTRING("35",2,1) is "5", and 5>0 returns the line.
            sqlstat = "SELECT Tarih,LineNumberCounter,DocumentReference,DebitCreditCode,SiraNo,Amount " & vbCrLf &
                      "FROM ( " & vbCrLf &
                      "SELECT INNERTABLE.*, RIGHT(ISNULL(INNERTABLE.TutarText,0)," & nTutarDigitsInner.ToString & ") AS TutarOuter " & vbCrLf &
                      "FROM ( " & vbCrLf &
                      "SELECT MHS004_IslemTarihi AS Tarih,MHS004_MaddeNo AS LineNumberCounter,MHS004_FisTipi AS FisTip,MHS004_FisNo AS DocumentReference,(CASE WHEN MHS004_BorcAlacak=0 THEN 'B' ELSE 'A' END) AS DebitCreditCode,MHS004_SiraNo As SiraNo,MHS004_Tutar AS Amount,RTRIM(CONVERT(CHAR(30),MHS004_Tutar)) AS TutarText " & vbCrLf &
                      "FROM MHS004 " & vbCrLf &
                      "WHERE 1=1 " & vbCrLf &
                      "AND MHS004_IslemTarihi>='" & JournalStartDateJul.ToString & "' " & vbCrLf &
                      "AND MHS004_IslemTarihi<='" & journalEndDate.ToJulian.ToString() & "' " & vbCrLf &
                      ") INNERTABLE " & vbCrLf &
                      ") TBL " & vbCrLf &
                      "WHERE CONVERT(INTEGER, SUBSTRING(TutarOuter," & (iDigitsInDecimal + 1).ToString & "," & (nTutarDigitsInner - (iDigitsInDecimal + 1) + 1).ToString & ")) > 0 "

            tempTable = Dal.GetDataTable(sqlstat, "JournalDataDecimal", DAL.OpenTableOptions.AllData)
            If IsNothing(tempTable) OrElse tempTable.Rows.Count = 0 Then
                ' An empty result is reported as Nothing rather than as an empty table, so callers
                ' must check for Nothing.
                Return Nothing
            End If
            Return tempTable
        Catch exSQL As SqlException
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, exSQL.Number, exSQL.ToString)
            Throw exSQL

        Catch ex As Exception
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi,
                       MessageType.Err, 0, ex.ToString)
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' The success message is logged only when Me.Approve returns without an exception, that is,
    ''' after its commit and reload.
    ''' </summary>
    Private Sub DoApprove()
        Me.Approve()
        LogDocument("0", DefterType.YevmiyeDefteri, DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi, MessageType.Info, 0, "Yevmiye sıra numaraları başarıyla verildi!")
    End Sub

    Private Sub DoApprove_ParcaliDefter()
        Dim cmd As New SqlCommand("UpdateJournalNumberYNS", CType(Dal.Connection, SqlConnection))
        Dim paramStart As SqlParameter = cmd.Parameters.Add("@BaslangicTarih", SqlDbType.Int)
        Dim paramEnd As SqlParameter = cmd.Parameters.Add("@BitisTarih", SqlDbType.Int)
        Dim paramLineNumberCounter As SqlParameter = cmd.Parameters.Add("@LastLineNumber", SqlDbType.Int)

        cmd.CommandType = CommandType.StoredProcedure
        paramStart.Direction = ParameterDirection.Input
        paramEnd.Direction = ParameterDirection.Input
        paramLineNumberCounter.Direction = ParameterDirection.Output
        paramStart.Value = Document_Info.PeriodCoveredStart.ToJulian
        paramEnd.Value = Document_Info.PeriodCoveredEnd.ToJulian

        ' Opens the shared Dal connection if it is closed. CommandTimeout 0 lets the procedure run
        ' without a client-side time limit.
        If cmd.Connection.State <> ConnectionState.Open Then cmd.Connection.Open()
        cmd.CommandTimeout = 0
        cmd.ExecuteNonQuery()
        If paramLineNumberCounter.Value Is DBNull.Value Then
            Throw New DefterException(11, "Yevmiye sıra numaraları verilemedi!")
        End If

        LogDocument("0", DefterType.YevmiyeDefteri, DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi, MessageType.Info, 0, "Yevmiye sıra numaraları başarıyla verildi!")
    End Sub

    ''' <summary>
    ''' Splits the document period into parts so that none exceeds Generics.MaxDefterKayitSayisi
    ''' journal lines. It inserts one documentInformation row per part, then updates
    ''' entityInformation and writes the lock. A part always ends on an entry boundary, so an entry
    ''' is never divided between parts. nextPartDate holds a MaddeNo, not a date.
    ''' lastLineNumberCounter counts part ids onward from LastJournalUniqueId, and
    ''' nextStartLineNumber is the part's sequence number within this period.
    ''' </summary>
    Private Sub DoAutoSplitComplete(ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer)
        Dim nextStartDate As Long
        Dim nextStartLineNumber As Integer
        Dim lastLineNumber As Decimal
        Dim isLastPart As Boolean
        Dim lastLineNumberCounter As Integer
        Dim sqlstat As String
        Dim nextPartDate As Integer
        Dim tempTable As DataTable
        Dim dr As DataRow
        Dim nextDRef As Decimal
        Dim tmp As DataTable

        lastLineNumber = Entity_Information.LastJournalLineNumber
        lastLineNumberCounter = Entity_Information.LastJournalUniqueId
        nextStartLineNumber = 0

        ' {0} receives the line number that would fill the next part to the maximum. The first row
        ' found names the entry that contains that line.
        sqlstat = "SELECT MHS004_MaddeNo,MHS004_IslemTarihi" &
                               " FROM MHS004" &
                               " WHERE MHS004_IslemTarihi>=" & Document_Info.PeriodCoveredStart.ToJulian.ToString &
                               " AND MHS004_IslemTarihi<=" & Document_Info.PeriodCoveredEnd.ToJulian.ToString &
                               " AND MHS004_YevmiyeSiraNo={0}" &
                               " ORDER BY MHS004_IslemTarihi,MHS004_MaddeNo,MHS004_FisTipi,MHS004_FisNo,MHS004_BorcAlacak,MHS004_SiraNo"

        'maksimum kayıt sayısını geçen fişe yönelik çözüm getiriliyor
        Dim sqlstatmax As String = "SELECT MAX(MHS004_YevmiyeSiraNo),MHS004_IslemTarihi,MHS004_FisNo FROM MHS004 WHERE MHS004_IslemTarihi>=" & Entity_Information.FiscalYearStart.ToJulian.ToString() & " AND MHS004_IslemTarihi<=" & Entity_Information.FiscalYearEnd.ToJulian.ToString() & " AND MHS004_MaddeNo={0} GROUP BY MHS004_IslemTarihi,MHS004_FisNo "

        LogDocument("0", DefterType.YevmiyeDefteri, DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi, MessageType.Info, 0, "Defter bölme işlemi başlıyor...")

        ' The first part starts at the document's start date. Each later part starts at the date
        ' of the entry that crossed the limit.
        nextStartDate = Document_Info.PeriodCoveredStart.ToJulian
        Do While True
            lastLineNumberCounter = lastLineNumberCounter + 1
            'Maksimum kayıt sayısını geçirebilecek ilk madde numarasını bul.
            tempTable = Dal.ExecuteDataTable(String.Format(sqlstat, lastLineNumber + Generics.MaxDefterKayitSayisi))
            'Eğer Bulamadıysan işlem bitti demektir.
            If tempTable.Rows.Count = 0 Then Exit Do
            ' Each boundary line that is found means one more part in this period.
            nextStartLineNumber += 1


            If nextPartDate = CInt(tempTable.Rows(0)(0)) - 1 Then
                'Partiyi bir maddeye daraltamıyorsam...
                Throw New DefterException(11, String.Format("Onaylama işlemi yapılamıyor, bir fiş içerisindeki yevmiye satır sayısı, deftere alınabilecek maksimum kayıt sayısı olan '{0}' adeti geçemez! Defteri onaylayabilmek için fiş içerisindeki yevmiye satır sayısını '{0}' değerinin altına düşürün ya da deftere alınabilecek maksimum kayıt sayısını e-Defter tanımlarından artırın...", Generics.MaxDefterKayitSayisi))
            End If
            nextPartDate = CInt(tempTable.Rows(0)(0)) - 1
            tmp = Dal.ExecuteDataTable(String.Format(sqlstatmax, nextPartDate))
            dr = tmp.Rows(0)
            lastLineNumber = CDec(dr(0))
            nextDRef = CDec(dr(2))
            ' Part row fields: last line number, last MaddeNo, part id, sequence within the
            ' period, start date, and an end date taken from the last entry's own date.
            MyBase.InsertDocumentInformation(lastLineNumber, nextPartDate, lastLineNumberCounter, nextStartLineNumber, nextStartDate, CLng(dr(1)))
            'Sonraki adıma hazırlık yap...
            nextStartDate = CInt(tempTable.Rows(0)(1))
        Loop

        'Bir sonraki parti...
        sqlstat = "SELECT MAX(MHS004_MaddeNo)" &
                            " FROM MHS004" &
                            " WHERE MHS004_IslemTarihi>='" & nextStartDate.ToString() & "'" &
                            " AND MHS004_IslemTarihi<='" & Document_Info.PeriodCoveredEnd.ToJulian.ToString & "'" &
                            " AND MHS004_MaddeNo>'" & nextPartDate.ToString() & "' " &
                            " "
        ' An aggregate without GROUP BY always yields one row, so the tail is handled in the
        ' branch below. The row holds NULL when no entry follows the last cut.
        tempTable = Dal.ExecuteDataTable(sqlstat)
        ' With no split at all (nextStartLineNumber 0), the whole period becomes a single part
        ' with sequence 0. After splits, the tail part takes the next sequence number.
        If tempTable.Rows.Count > 0 OrElse nextStartLineNumber = 0 Then
            isLastPart = True
            If nextStartLineNumber > 0 Then
                nextStartLineNumber += 1
            End If
            If tempTable.Rows.Count = 0 Then
                nextPartDate = CInt(Entity_Information.LastJournalLineNumberCounter)
                lastLineNumber = Entity_Information.LastJournalLineNumber
            ElseIf tempTable.Rows(0)(0) Is DBNull.Value Then
                If nextStartLineNumber > 0 Then
                    isLastPart = False
                End If
            Else
                ' Otherwise the tail ends at the period's highest MaddeNo, and the fiscal-year
                ' lookup supplies that entry's highest line number and voucher number.
                nextPartDate = CInt(tempTable.Rows(0)(0))
                tmp = Dal.ExecuteDataTable(String.Format(sqlstatmax, nextPartDate))
                nextDRef = CDec(tmp.Rows(0)(2))
                If tmp.Rows(0)(0) Is DBNull.Value Then
                    Throw New Exception("Hatalı yevmiye sıra no kaydı tespit edildiğinden işleme devam edilemiyor!")
                End If
                lastLineNumber = CDec(tmp.Rows(0)(0))
            End If
            If isLastPart Then
                ' When the period ends on the entity's close-out date and the close-out status is
                ' TasfiyeIslemiVar, the final part is written with sequence 0.
                If Document_Info.PeriodCoveredEnd = Entity_Information.CloseOutDate AndAlso Entity_Information.CloseOutStatus = Link.Genel.eDefter.Utils.Defter.EntityInformation.TasfiyeDurumu.TasfiyeIslemiVar Then
                    nextStartLineNumber = 0
                End If
                ' The tail part's end date is the document period end, not the date of its last
                ' entry.
                MyBase.InsertDocumentInformation(lastLineNumber, nextPartDate, lastLineNumberCounter, nextStartLineNumber, nextStartDate, Document_Info.PeriodCoveredEnd.ToJulian)
            End If
        End If
        ' Records the last part id, the period, the last line number and, under
        ' lastJournalLineNumberCounter, the last MaddeNo, so the next split or approval continues
        ' from these values.
        sqlstat = "UPDATE entityInformation SET "
        sqlstat &= "lastJournalUniqueId=" & lastLineNumberCounter.ToString() & ","
        sqlstat &= "lastJournalPeriodStart=" & Document_Info.PeriodCoveredStart.ToJulian.ToString & ","
        sqlstat &= "lastJournalPeriodEnd=" & Document_Info.PeriodCoveredEnd.ToJulian.ToString & ","
        sqlstat &= "lastJournalLineNumber=" & lastLineNumber.ToString() & ","
        sqlstat &= "lastJournalLineNumberCounter=" & nextPartDate.ToString()
        Dal.ExecuteNonQuery(sqlstat).ToString()
        ' The lock is written for the last MaddeNo reached.
        LockJournalPeriod(nextPartDate, nextDRef.ToString)
        LogDocument("0", DefterType.YevmiyeDefteri, DefterSteps.YevmiyeDefteriYuklemeIslemiBasladi, MessageType.Info, 0, "Defter bölme işlemi başarıyla tamamlandı!")
    End Sub

    ''' <summary>
    ''' Writes the period-end date, then the voucher type, voucher number and MaddeNo of the entry
    ''' with the given MaddeNo, into the lock. It uses GEN14MHS rows when DBVer is 700 or more and
    ''' the GENMHS buffer otherwise.
    ''' </summary>
    Public Overrides Sub LockJournalPeriod(ByVal lastLineNumberCounter As Integer, ByVal lastDocumentReference As String)
        Dim qry As String
        Dim drs As DataTable
        Dim fisNo As String
        Dim maddeNo As String

        'Belgenin en son maddesi alınarak kilitleme yapılır.
        qry = "SELECT TOP 1 MHS004_FisTipi,MHS004_MaddeNo,MHS004_FisNo,MHS004_IslemTarihi FROM MHS004 WHERE MHS004_MaddeNo=" & lastLineNumberCounter

        'Akıllı damgalar kullanılacağı için YNS15 dbversiyonu için farklı dosya kitleme işlemi yapılıyor.
        If DBVer >= 700 Then
            WriteGenValue(_sonIslemSection, "YevmiyeTarihi", Document_Info.PeriodCoveredEnd.Month.ToString & "/" & Document_Info.PeriodCoveredEnd.Day.ToString & "/" & Document_Info.PeriodCoveredEnd.Year.ToString)
        Else
            'Kitle kaydında da Tarih bilgisi bulunuyor...
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                    YEVMIYE_TARIH_OFFSET, YEVMIYE_TARIH_RECLEN,
                    Document_Info.PeriodCoveredEnd.ToJulian - DAYSFROM_1900_2_1950)

        End If

        ' TOP 1 takes one line of that entry; no ORDER BY is given. Rows(0) requires that the
        ' entry exists.
        drs = Dal.GetDataTable(qry, "MHS004", OpenTableOptions.AllData)
        Dim row = drs.Rows(0)
        ' Both numbers are zero-padded to six characters, keeping the last six, in the same way as
        ' in ApproveByLineNumberCounter.
        fisNo = Microsoft.VisualBasic.Right(New String("0", 6) & row("MHS004_FisNo").ToString, 6)
        maddeNo = Microsoft.VisualBasic.Right(New String("0", 6) & row("MHS004_MaddeNo").ToString, 6)
        If DBVer >= 700 Then
            WriteGenValue(_sonIslemSection, "YevmiyeFisTipi", row("MHS004_FisTipi").ToString())
            WriteGenValue(_sonIslemSection, "YevmiyeFisNo", fisNo)
            WriteGenValue(_sonIslemSection, "YevmiyeMadde", maddeNo)
        Else
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                    YEVMIYE_FISTIPI_OFFSET, YEVMIYE_FISTIPI_RECLEN,
                    row("MHS004_FisTipi").ToString())
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                    YEVMIYE_FISNO_OFFSET, YEVMIYE_FISNO_RECLEN,
                    fisNo, "0"c, "Right")
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                    YEVMIYE_MADDENO_OFFSET, YEVMIYE_MADDENO_RECLEN,
                    maddeNo, "0"c, "Right")
            ' The older layout also sets the one-character move flag to "X" each time the lock is
            ' written.
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                    YEVMIYE_MOVEFLAG_OFFSET, YEVMIYE_MOVEFLAG_RECLEN, "X")
        End If
        row = Nothing


    End Sub
    ''' <summary>
    ''' Runs after the base removes the latest approval. It points the lock at the journal that is
    ''' now last, or clears it when LastJournalPeriodEnd is 0. The previous journal's last line is
    ''' found by YevmiyeSiraNo = LastJournalLineNumber, read after MyBase.DeleteOnay returns.
    ''' </summary>
    Public Overrides Sub DeleteOnay()

        Dim qry, FisNo, MaddeNo, FisT As String

        MyBase.DeleteOnay()


        If Entity_Information.LastJournalPeriodEnd.ToJulian > 0 Then
            Dim drs As DataTable
            'Akıllı damgalar kullanılacağı için YNS15 dbversiyonu için farklı dosya kitleme işlemi yapılıyor.
            If DBVer >= 700 Then
                WriteGenValue(_sonIslemSection, "YevmiyeTarihi", Entity_Information.LastJournalPeriodEnd.Month.ToString & "/" & Entity_Information.LastJournalPeriodEnd.Day.ToString & "/" & Entity_Information.LastJournalPeriodEnd.Year.ToString)
            Else
                'Kitle kaydında da Tarih bilgisi bulunuyor...
                WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_TARIH_OFFSET, YEVMIYE_TARIH_RECLEN,
                        Entity_Information.LastJournalPeriodEnd.ToJulian - DAYSFROM_1900_2_1950)

            End If
            'Önceki yevmiye defteri bilgilerini bulması için işlem yapılıyor.
            qry = "SELECT MHS004_FisTipi,MHS004_MaddeNo,MHS004_FisNo FROM MHS004 WHERE MHS004_YevmiyeSiraNo=" & Entity_Information.LastJournalLineNumber.ToString
            ' Rows(0) requires a line that still carries that journal line number.
            drs = Dal.GetDataTable(qry, "MHS004", OpenTableOptions.AllData)
            Dim row = drs.Rows(0)
            FisNo = Microsoft.VisualBasic.Right(New String("0", 6) & row("MHS004_FisNo").ToString, 6)
            MaddeNo = Microsoft.VisualBasic.Right(New String("0", 6) & row("MHS004_MaddeNo").ToString, 6)
            FisT = row("MHS004_FisTipi").ToString()
            row = Nothing
        Else
            'Akıllı damgalar kullanılacağı için YNS15 dbversiyonu için farklı dosya kitleme işlemi yapılıyor.
            If DBVer >= 700 Then
                ' The cleared state is date text "00/00/0000" (or 0 in the older record), voucher
                ' type "0", and number and MaddeNo "000000".
                WriteGenValue(_sonIslemSection, "YevmiyeTarihi", "00/00/0000")
            Else
                WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_TARIH_OFFSET, YEVMIYE_TARIH_RECLEN,
                        0)
            End If
            FisNo = New String("0", 6)
            MaddeNo = New String("0", 6)
            FisT = "0"
        End If

        ' The voucher fields are written in both branches. Only the values differ between
        ' restoring the previous journal and clearing.
        If DBVer >= 700 Then
            WriteGenValue(_sonIslemSection, "YevmiyeFisTipi", FisT)
            WriteGenValue(_sonIslemSection, "YevmiyeFisNo", FisNo)
            WriteGenValue(_sonIslemSection, "YevmiyeMadde", MaddeNo)
        Else
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                            YEVMIYE_FISTIPI_OFFSET, YEVMIYE_FISTIPI_RECLEN, FisT)
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_FISNO_OFFSET, YEVMIYE_FISNO_RECLEN, FisNo, "0"c, "Right")
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                    YEVMIYE_MADDENO_OFFSET, YEVMIYE_MADDENO_RECLEN, MaddeNo, "0"c, "Right")
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_MOVEFLAG_OFFSET, YEVMIYE_MOVEFLAG_RECLEN, "X")
        End If
    End Sub

    ''' <summary>
    ''' Follows the same restore-or-clear sequence as DeleteOnay, after the base removes the
    ''' approval identified by uniqueIDStr.
    ''' </summary>
    Public Overrides Sub DeleteOnayFromWorkFlowPanel(ByVal uniqueIDStr As String)

        Dim qry, FisNo, MaddeNo, FisT As String

        MyBase.DeleteOnayFromWorkFlowPanel(uniqueIDStr)

        If Entity_Information.LastJournalPeriodEnd.ToJulian > 0 Then
            Dim drs As DataTable
            'Akıllı damgalar kullanılacağı için YNS15 dbversiyonu için farklı dosya kitleme işlemi yapılıyor.
            If DBVer >= 700 Then
                WriteGenValue(_sonIslemSection, "YevmiyeTarihi", Entity_Information.LastJournalPeriodEnd.Month.ToString & "/" & Entity_Information.LastJournalPeriodEnd.Day.ToString & "/" & Entity_Information.LastJournalPeriodEnd.Year.ToString)
            Else
                'Kitle kaydında da Tarih bilgisi bulunuyor...
                WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_TARIH_OFFSET, YEVMIYE_TARIH_RECLEN,
                        Entity_Information.LastJournalPeriodEnd.ToJulian - DAYSFROM_1900_2_1950)
            End If

            'Önceki yevmiye defteri bilgilerini bulması için işlem yapılıyor.
            qry = "SELECT MHS004_FisTipi,MHS004_MaddeNo,MHS004_FisNo FROM MHS004 WHERE MHS004_YevmiyeSiraNo=" & Entity_Information.LastJournalLineNumber.ToString
            drs = Dal.GetDataTable(qry, "MHS004", OpenTableOptions.AllData)
            Dim row = drs.Rows(0)
            FisNo = Microsoft.VisualBasic.Right(New String("0", 6) & row("MHS004_FisNo").ToString, 6)
            MaddeNo = Microsoft.VisualBasic.Right(New String("0", 6) & row("MHS004_MaddeNo").ToString, 6)
            FisT = row("MHS004_FisTipi").ToString()
            row = Nothing
        Else
            'Akıllı damgalar kullanılacağı için YNS15 dbversiyonu için farklı dosya kitleme işlemi yapılıyor.
            If DBVer >= 700 Then
                WriteGenValue(_sonIslemSection, "YevmiyeTarihi", "00/00/0000")
            Else
                WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_TARIH_OFFSET, YEVMIYE_TARIH_RECLEN,
                        0)
            End If
            FisNo = New String("0", 6)
            MaddeNo = New String("0", 6)
            FisT = "0"
        End If
        If DBVer >= 700 Then
            WriteGenValue(_sonIslemSection, "YevmiyeFisTipi", FisT)
            WriteGenValue(_sonIslemSection, "YevmiyeFisNo", FisNo)
            WriteGenValue(_sonIslemSection, "YevmiyeMadde", MaddeNo)
        Else
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                            YEVMIYE_FISTIPI_OFFSET, YEVMIYE_FISTIPI_RECLEN, FisT)
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                    YEVMIYE_FISNO_OFFSET, YEVMIYE_FISNO_RECLEN, FisNo, "0"c, "Right")
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_MADDENO_OFFSET, YEVMIYE_MADDENO_RECLEN, MaddeNo, "0"c, "Right")
            WriteGEN(YEVMIYE_RECNO, YEVMIYE_RECSIZE,
                        YEVMIYE_MOVEFLAG_OFFSET, YEVMIYE_MOVEFLAG_RECLEN, "X")

        End If

    End Sub

    ''' <summary>
    ''' Builds DataSource as a two-table DataSet. Header has one row per entry (date, MaddeNo,
    ''' voucher type, voucher number) with debit and credit totals; Detail has one row per line. A
    ''' positive basMaddeNo narrows both tables to MaddeNo basMaddeNo..bitMaddeNo within the period.
    ''' The method also sets the creator name and entries comment on Document_Info.
    ''' </summary>
    Private Sub LoadYevmiyeData(Optional ByVal basMaddeNo As Integer = 0, Optional ByVal bitMaddeNo As Integer = 0, Optional ByVal forceDetailLoad As Boolean = False)
        Dim basTarihJul As Long
        Dim bitTarihJul As Long
        Dim tempDS As DataSet = New DataSet
        Dim colsParent() As DataColumn
        Dim colsChild() As DataColumn
        Dim qry As String
        Dim tempHeaderTable As DataTable
        Dim tempDetailTable As DataTable
        Dim maddeNoBasiStartDate As Long
        Dim maddeNoBasiEndDate As Long
        Dim creator As Object
        Dim dd As Link.Common.Data.DAL
        Dim userName As String
        basTarihJul = Document_Info.PeriodCoveredStart.ToJulian
        bitTarihJul = Document_Info.PeriodCoveredEnd.ToJulian
        userName = My.User.Name

        ' With FindRelatedPeriod set, the DAL is fetched from Generics.ExtensionObject keyed by
        ' the start day; otherwise the class's own Dal is used.
        If Me.FindRelatedPeriod Then
            dd = Generics.ExtensionObject.GetPeriodDal(basTarihJul, Me.Dal)
        Else
            dd = Me.Dal
        End If
        Document_Info.EntriesComment = Document_Info.GetDocumentEntriesComment(Entity_Information.OrganizationIdentifier.OrganizationDescription, Entity_Information.BatchDescription)

        ' Keeps only the part after the last backslash, so a domain-qualified login becomes the
        ' bare user name.
        If userName.Split("\"c).Length > 1 Then
            userName = userName.Split("\"c)(userName.Split("\"c).Length - 1)
        End If

        ' Doubles single quotes so the name can be embedded in the SQL literals below.
        Dim sqlUserName As String = userName.Replace("'", "''")

        Generics.WriteLog("SELECT GUFullName FROM GROUPANDUSERS WHERE GroupOrUser = 'U' AND GUName = '" + sqlUserName + "'", LogType.Debug)

        ' Looks for a full name in the master database's GROUPANDUSERS table. A match is stored
        ' only after YNSExtension.DecryptString.
        creator = Me.MasterDal.ExecuteScalar("SELECT GUFullName FROM GROUPANDUSERS WHERE GroupOrUser = 'U' AND GUName = '" + sqlUserName + "'")

        If creator Is Nothing Then
            Generics.WriteLog("SELECT ISNULL(MAX(MHS006_ReferansAciklamasi),'" & sqlUserName & "') FROM MHS006 WHERE MHS006_ReferansTuru=98", LogType.Debug)
            ' Without a master match, the type-98 MHS006 description with the largest value is
            ' used. ISNULL falls back to the login name itself when there is none.
            Document_Info.Creator = dd.ExecuteScalar("SELECT ISNULL(MAX(MHS006_ReferansAciklamasi),'" & sqlUserName & "') FROM MHS006 WHERE MHS006_ReferansTuru=98").ToString()
        Else
            Generics.WriteLog("Creator Bilgisi: " & YNSExtension.DecryptString("GUFULLNAME_KEY_PLACEHOLDER", creator.ToString), LogType.Debug)
            Document_Info.Creator = YNSExtension.DecryptString("GUFULLNAME_KEY_PLACEHOLDER", creator.ToString)
        End If


        ' whereQry keeps this filter so the detail query selects the same lines the header query
        ' groups.
        qry = "MHS004_IslemTarihi>=" & basTarihJul & " AND " &
              "MHS004_IslemTarihi <= " & bitTarihJul & " "
        ' The range applies only when basMaddeNo is positive; bitMaddeNo is not read otherwise.
        If basMaddeNo > 0 Then
            qry = qry & "AND MHS004_MaddeNo>=" & basMaddeNo.ToString() &
                        " AND MHS004_MaddeNo<=" & bitMaddeNo.ToString() &
                        " "

        End If
        Dim whereQry As String = qry

        ' EnteredBy uses the type-98 MHS006 name mapped to MHS004_GirenKodu and falls back to the
        ' raw code when the mapping is missing or empty; MAX picks one value per entry.
        ' CONVERT(DATETIME, serial-2) is needed because SQL Server's day count starts two days
        ' after the OLE Automation serial held in MHS004_IslemTarihi.
        qry = "SELECT CONVERT(DATETIME,MHS004_IslemTarihi-2) AS EnteredDate,ISNULL(MHS004_MaddeNo,0) AS EntryNumberCounter,MHS004_FisNo AS EntryNumber,'' AS EntryComment,MAX(CASE WHEN ISNULL(MHSUSER.UserName,MHS004_GirenKodu)='' THEN MHS004_GirenKodu ELSE ISNULL(MHSUSER.UserName,MHS004_GirenKodu) END) AS EnteredBy,MHS004_IslemTarihi AS Tarih,MHS004_FisTipi AS FisTip,SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE 0 END) AS TotalDebit,SUM(CASE WHEN MHS004_BorcAlacak=1 THEN MHS004_Tutar ELSE 0 END) AS TotalCredit FROM MHS004 LEFT JOIN (SELECT MHS006_ReferansKodu AS UserCode, MAX(MHS006_ReferansAciklamasi) AS UserName FROM MHS006 WHERE MHS006_ReferansTuru=98 GROUP BY MHS006_ReferansKodu) MHSUSER ON MHS004_GirenKodu=MHSUSER.UserCode WHERE " + qry + " GROUP BY MHS004_IslemTarihi,MHS004_MaddeNo,MHS004_FisTipi,MHS004_FisNo ORDER BY MHS004_IslemTarihi,MHS004_MaddeNo,MHS004_FisTipi,MHS004_FisNo"

        ' The header and detail tables are read through dd, the DAL chosen for the period when
        ' FindRelatedPeriod is set.
        tempHeaderTable = dd.GetDataTable(qry, "Header", OpenTableOptions.AllData)

        ' The main account is joined on the first three characters of the sub-account code.
        ' Missing document fields become '' or 0, DocumentType becomes -1 when unset, and a zero
        ' document date becomes NULL.
        qry = "SELECT ISNULL(MHS004_YevmiyeSiraNo,0) AS LineNumber,ISNULL(MHS004_MaddeNo,0) AS LineNumberCounter,MHS002_AnaHesapKodu AS AccountMainID,MHS003_AltHesapKodu AS AccountSubID,MHS002_AnaHesapAdi AS AccountMainDescription,MHS003_AltHesapAdi AS AccountSubDescription,MHS004_Tutar AS amount,(CASE WHEN MHS004_BorcAlacak=0 THEN 'D' ELSE 'C' END) AS DebitCreditCode,MHS004_IslemTarihi AS Tarih,CONVERT(DATETIME,MHS004_IslemTarihi-2) AS PostingDate,MHS004_EvrakTipi AS EvrakTip,ISNULL(CONVERT(INT,MHS004_YevmiyeEvrakTip),-1) AS DocumentType,ISNULL(MHS004_EvrakTipAciklama,'') AS DocumentTypeDescription, ISNULL(MHS004_EvrakNo,'') AS DocumentNumber,MHS004_FisTipi AS FisTip,ISNULL(MHS004_EvrakTarihi,0) AS EvrakTarih,(CASE MHS004_EvrakTarihi WHEN 0 THEN NULL ELSE CONVERT(DATETIME,MHS004_EvrakTarihi-2) END) AS DocumentDate,MHS004_FisNo AS DocumentReference,MHS004_Aciklama AS DetailComment,ISNULL(MHS004_OdemeTipi,'') AS PaymentMethod FROM MHS004 LEFT JOIN MHS003 ON MHS004_AltHesapKodu=MHS003_AltHesapKodu LEFT JOIN MHS002 ON LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu WHERE " + whereQry + " ORDER BY MHS004_IslemTarihi,MHS004_MaddeNo,MHS004_FisTipi,MHS004_FisNo,MHS004_BorcAlacak,MHS004_SiraNo,MHS004_YevmiyeSiraNo"

        tempDetailTable = dd.GetDataTable(qry, "Detail", OpenTableOptions.AllData)

        tempDS.Tables.Add(tempHeaderTable)
        tempDS.Tables.Add(tempDetailTable)
        ' For a full-period load only, _detailItemCount becomes the number of lines carrying a
        ' YevmiyeSiraNo from the first day of the start month to DefterBitTarih of the day before.
        ' COUNT skips lines not yet numbered.
        If basMaddeNo = 0 Then
            maddeNoBasiStartDate = New Date(Document_Info.PeriodCoveredStart.ToDate.Year, Document_Info.PeriodCoveredStart.ToDate.Month, 1).ToOADate
            maddeNoBasiEndDate = DefterBitTarih(maddeNoBasiStartDate - 1)
            qry = "SELECT COUNT(MHS004_YevmiyeSiraNo) FROM MHS004 WHERE MHS004_IslemTarihi>=" & maddeNoBasiStartDate & " AND " &
              "MHS004_IslemTarihi <= " & maddeNoBasiEndDate
            _detailItemCount = dd.ExecuteScalar(qry)

        End If

        ' The relation pairs four header columns with four detail columns. EnteredDate and
        ' PostingDate come from the same expression, so a line and its entry share the date.
        Dim colsParentTemp(3) As DataColumn

        colsParentTemp(0) = tempHeaderTable.Columns("EnteredDate")
        colsParentTemp(1) = tempHeaderTable.Columns("EntryNumberCounter")
        colsParentTemp(2) = tempHeaderTable.Columns("FisTip")
        colsParentTemp(3) = tempHeaderTable.Columns("EntryNumber")
        colsParent = colsParentTemp

        Dim colsChildTemp(3) As DataColumn

        colsChildTemp(0) = tempDetailTable.Columns("PostingDate")
        colsChildTemp(1) = tempDetailTable.Columns("LineNumberCounter")
        colsChildTemp(2) = tempDetailTable.Columns("FisTip")
        colsChildTemp(3) = tempDetailTable.Columns("DocumentReference")
        colsChild = colsChildTemp

        Try
            ' Adding the relation also creates a unique constraint on the header key and a foreign
            ' key on the detail side. A duplicate header key or a detail line without a header
            ' fails here, and this is logged and raised as DefterException 19.
            tempDS.Relations.Add(New DataRelation("1", colsParent, colsChild))
        Catch ex As Exception
            LogDocument("0", DefterType.YevmiyeDefteri,
                       DefterSteps.YevmiyeDefteriYuklendi,
                       MessageType.Err, 0, Document_Info.UniqueIDStr & " yevmiye bilgisi hatalı, yevmiye defteri yükenemedi!")
            Throw New DefterException(19, "Yevmiye bilgisi hatalı, yevmiye defteri yükenemedi!")
        End Try

        ' DataSource is replaced only after the relation succeeds, so a failed load leaves the
        ' earlier DataSource in place.
        DataSource = tempDS

    End Sub

    ''' <summary>
    ''' Sums amounts per main account and per side, from the first day of the start month to
    ''' DefterBitTarih of that day. When VergiDetayi_AccountMainID_SQL is set, it is inserted
    ''' verbatim into the IN list to limit the accounts.
    ''' </summary>
    Public Overrides Function LoadVergiDetay() As System.Data.DataTable
        Dim basTarihJul As Long
        Dim bitTarihJul As Long

        Dim tempTable As DataTable
        Dim qry As String
        Dim dd As Link.Common.Data.DAL
        Dim maddeNoBasiStartDate As Date = New Date(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month, 1)
        With maddeNoBasiStartDate
            ' Int(ToOADate) gives the whole-day serial that MHS004_IslemTarihi is compared
            ' against.
            basTarihJul = Int(.ToOADate)
        End With
        bitTarihJul = DefterBitTarih(basTarihJul)
        If Me.FindRelatedPeriod Then
            dd = Generics.ExtensionObject.GetPeriodDal(basTarihJul, Me.Dal)
        Else
            dd = Me.Dal
        End If

        qry = "MHS004_IslemTarihi>=" & basTarihJul & " AND " &
              "MHS004_IslemTarihi <= " & bitTarihJul & " "

        If Not String.IsNullOrEmpty(VergiDetayi_AccountMainID_SQL) Then
            qry = qry & "AND MHS002_AnaHesapKodu IN (" & VergiDetayi_AccountMainID_SQL & ") "
        End If

        qry = "SELECT MHS002_AnaHesapKodu AS AccountMainID,MHS002_AnaHesapAdi AS AccountMainDescription,SUM(MHS004_Tutar) AS amount,(CASE WHEN MHS004_BorcAlacak=0 THEN 'D' ELSE 'C' END) AS DebitCreditCode FROM MHS004 LEFT JOIN MHS003 ON MHS004_AltHesapKodu=MHS003_AltHesapKodu LEFT JOIN MHS002 ON LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu WHERE " + qry + " GROUP BY MHS002_AnaHesapKodu,MHS002_AnaHesapAdi,MHS004_BorcAlacak ORDER BY MHS002_AnaHesapKodu,MHS004_BorcAlacak"
        ' The table is opened ForwardOnly and returned as read.
        tempTable = dd.GetDataTable(qry, "VergiDetayi", OpenTableOptions.ForwardOnly)

        Return tempTable
    End Function

    ''' <summary>
    ''' Prepares an empty header/detail DataSet with the same column names and relation as
    ''' LoadYevmiyeData, then passes it to the base DeSerialize to be filled from the XBRL document.
    ''' </summary>
    Public Overrides Sub DeSerialize(ByVal xbrlDocument As System.Xml.XmlDocument)
        Dim tempDS As DataSet = New DataSet
        Dim colsParent() As DataColumn
        Dim colsChild() As DataColumn
        Dim qry As String
        Dim tempHeaderTable As DataTable
        Dim tempDetailTable As DataTable


        ' WHERE 1=2 together with SchemaOnly returns the result columns but no rows.
        qry = "SELECT CONVERT(DATETIME,MHS004_IslemTarihi-2) AS EnteredDate,MHS004_MaddeNo AS EntryNumberCounter,MHS004_FisNo AS EntryNumber,'' AS EntryComment,MAX(CASE WHEN ISNULL(MHS006_ReferansAciklamasi,MHS004_GirenKodu)='' THEN MHS004_GirenKodu ELSE ISNULL(MHS006_ReferansAciklamasi,MHS004_GirenKodu) END) AS EnteredBy,MHS004_IslemTarihi AS Tarih,MHS004_FisTipi AS FisTip,SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE 0 END) AS TotalDebit,SUM(CASE WHEN MHS004_BorcAlacak=1 THEN MHS004_Tutar ELSE 0 END) AS TotalCredit FROM MHS004 LEFT JOIN MHS006 ON MHS004_GirenKodu=MHS006_ReferansKodu AND MHS006_ReferansTuru=98 WHERE 1=2 GROUP BY MHS004_IslemTarihi,MHS004_MaddeNo,MHS004_FisTipi,MHS004_FisNo ORDER BY MHS004_IslemTarihi,MHS004_MaddeNo,MHS004_FisTipi,MHS004_FisNo"
        tempHeaderTable = Me.Dal.GetDataTable(qry, "Header", OpenTableOptions.SchemaOnly)

        qry = "SELECT ISNULL(MHS004_YevmiyeSiraNo,0) AS LineNumber,MHS004_MaddeNo AS LineNumberCounter,LEFT(MHS004_AltHesapKodu,3) AS AccountMainID,MHS004_AltHesapKodu AS AccountSubID,MHS002_AnaHesapAdi AS AccountMainDescription,MHS003_AltHesapAdi AS AccountSubDescription,MHS004_Tutar AS amount,(CASE WHEN MHS004_BorcAlacak=0 THEN 'D' ELSE 'C' END) AS DebitCreditCode,MHS004_IslemTarihi AS Tarih,CONVERT(DATETIME,MHS004_IslemTarihi-2) AS PostingDate,MHS004_EvrakTipi AS EvrakTip,ISNULL(CONVERT(INT,MHS004_YevmiyeEvrakTip),-1) AS DocumentType,ISNULL(MHS004_EvrakTipAciklama,'') AS DocumentTypeDescription, MHS004_EvrakNo AS DocumentNumber,MHS004_FisTipi AS FisTip,ISNULL(MHS004_EvrakTarihi,0) AS EvrakTarih,(CASE MHS004_EvrakTarihi WHEN 0 THEN NULL ELSE CONVERT(DATETIME,MHS004_EvrakTarihi-2) END) AS DocumentDate,MHS004_FisNo AS DocumentReference,MHS004_Aciklama AS DetailComment,MHS004_OdemeTipi AS PaymentMethod FROM MHS004 LEFT JOIN MHS003 ON MHS004_AltHesapKodu=MHS003_AltHesapKodu LEFT JOIN MHS002 ON LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu WHERE  1=2 ORDER BY MHS004_IslemTarihi,MHS004_MaddeNo,MHS004_FisTipi,MHS004_FisNo,MHS004_BorcAlacak,MHS004_SiraNo"
        tempDetailTable = Me.Dal.GetDataTable(qry, "Detail", OpenTableOptions.SchemaOnly)
        ' Every column is made writable so the base can set any field, including computed ones,
        ' while adding rows from the XML.
        For Each ccc As DataColumn In tempHeaderTable.Columns
            ccc.ReadOnly = False
        Next
        For Each ccc As DataColumn In tempDetailTable.Columns
            ccc.ReadOnly = False
        Next

        tempDS.Tables.Add(tempHeaderTable)
        tempDS.Tables.Add(tempDetailTable)


        Dim colsParentTemp(3) As DataColumn

        colsParentTemp(0) = tempHeaderTable.Columns("EnteredDate")
        colsParentTemp(1) = tempHeaderTable.Columns("EntryNumberCounter")
        colsParentTemp(2) = tempHeaderTable.Columns("FisTip")
        colsParentTemp(3) = tempHeaderTable.Columns("EntryNumber")
        colsParent = colsParentTemp

        Dim colsChildTemp(3) As DataColumn

        colsChildTemp(0) = tempDetailTable.Columns("PostingDate")
        colsChildTemp(1) = tempDetailTable.Columns("LineNumberCounter")
        colsChildTemp(2) = tempDetailTable.Columns("FisTip")
        colsChildTemp(3) = tempDetailTable.Columns("DocumentReference")
        colsChild = colsChildTemp

        ' The relation is added while both tables are empty, so the constraints it creates are
        ' checked only as rows arrive.
        tempDS.Relations.Add(New DataRelation("1", colsParent, colsChild))

        DataSource = tempDS

        MyBase.DeSerialize(xbrlDocument)
    End Sub

    ''' <summary>
    ''' Upserts one GEN14MHS key/value: it updates the row for the section and field name and
    ''' inserts the row when the update changed nothing. The value is turned into text with single
    ''' quotes doubled. Any failure is replaced by a generic "GEN Güncellenemedi" exception that
    ''' does not carry the original as its inner exception.
    ''' </summary>
    Private Sub WriteGenValue(ByVal nSection As Integer, ByVal strEntry As String, ByVal strValue As Object)
        Dim strSQL As String
        Dim cnt As Integer
        Dim sqlValue As Object = Replace(CStr(strValue), "'", "''")
        strSQL = "UPDATE GEN14MHS SET FieldValue ='" & sqlValue & "' where GENId=" & nSection & " and FieldName = '" & strEntry & "'"
        Try
            cnt = Dal.ExecuteNonQuery(strSQL)

            If cnt = 0 Then
                ' The insert uses an empty GENAltId and TableId '0'.
                strSQL = "INSERT INTO GEN14MHS (GENId,GENAltId,TableId,FieldName,FieldValue) VALUES ('" & nSection & "','','0','" & strEntry & "','" & sqlValue & "')"
                Dal.ExecuteNonQuery(strSQL)
            End If

        Catch ex As Exception
            Throw New Exception("GEN Güncellenemedi")
        End Try
    End Sub

    ''' <summary>
    ''' Stores a number in two characters of the lock record: BitConverter's second byte goes first,
    ''' then its first byte. On a little-endian host this is high byte then low byte, so 300
    ''' (0x012C) gives Chr(1) then Chr(44). Bytes above the lowest two are not stored. Nothing is
    ''' written when the record is missing or empty.
    ''' </summary>
    Private Sub WriteGEN(ByVal recNo As Long, ByVal recSize As Integer,
                         ByVal recOffset As Integer, ByVal valueSize As Integer,
                         ByVal newValue As Long)
        Dim byteValue As Byte()
        Dim valueBuffer As Char()

        byteValue = BitConverter.GetBytes(newValue)
        valueBuffer = GenValueBuffer(recNo, recSize)
        If valueBuffer Is Nothing Then Return
        valueBuffer(recOffset) = Chr(byteValue(1))
        valueBuffer(recOffset + 1) = Chr(byteValue(0))
        UpdateGEN(recNo, recSize, valueBuffer)
    End Sub


    ''' <summary>
    ''' Writes text into the record buffer at recOffset. A shorter value is padded to valueSize with
    ''' defaultValue, on the left when recAlign is "Right"; for example "000042" padded to 9 with
    ''' "0" becomes "000000042".
    ''' </summary>
    Private Sub WriteGEN(ByVal recNo As Long, ByVal recSize As Integer,
                         ByVal recOffset As Integer, ByVal valueSize As Integer,
                         ByVal newValue As String,
                         Optional ByVal defaultValue As String = Nothing,
                         Optional ByVal recAlign As String = Nothing)
        Dim valueBuffer As Char()
        Dim ix As Integer

        valueBuffer = GenValueBuffer(recNo, recSize)
        If valueBuffer Is Nothing Then Return
        If valueSize > newValue.Length Then
            If defaultValue IsNot Nothing Then
                If recAlign IsNot Nothing AndAlso recAlign = "Right" Then
                    newValue = New String(CChar(defaultValue), valueSize - newValue.Length) & newValue
                Else
                    newValue = newValue & New String(CChar(defaultValue), valueSize - newValue.Length)
                End If
            Else
                ' Without a defaultValue, only the value's own characters are written, and the
                ' rest of the field keeps its old contents.
                valueSize = newValue.Length
            End If
        End If

        ' A value longer than valueSize is cut to its first valueSize characters.
        For ix = 0 To valueSize - 1
            valueBuffer(recOffset + ix) = newValue(ix)
        Next

        UpdateGEN(recNo, recSize, valueBuffer)
    End Sub

    ''' <summary>
    ''' Writes the whole buffer back as a command parameter. The command is enlisted in the Dal's
    ''' current transaction, so the write commits or rolls back with the approval.
    ''' </summary>
    Private Sub UpdateGEN(ByVal recNo As Long, ByVal recSize As Integer, ByVal valueBuffer As Char())
        Dim sqlStat As String
        Dim cmd As SqlCommand

        sqlStat = "UPDATE GENMHS SET GenValue=@PramaGenValue" &
                          " WHERE GenRecNo=" & recNo &
                          " AND GenRecSize=" & recSize
        cmd = New SqlCommand(sqlStat, Dal.Connection, Dal.Transaction)
        cmd.Parameters.AddWithValue("@PramaGenValue", valueBuffer)

        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Reads the record as text and returns its characters.
    ''' </summary>
    Private Function GenValueBuffer(ByVal recNo As Long, ByVal recSize As Integer) As Char()
        Dim sqlStat As String
        Dim result As String

        sqlStat = "SELECT GenValue FROM GENMHS" &
                          " WHERE GenRecNo=" & recNo &
                          " AND GenRecSize=" & recSize
        result = DirectCast(Dal.ExecuteScalar(sqlStat), String)
        ' A missing or empty value returns Nothing, which makes both WriteGEN overloads return
        ' without writing.
        If String.IsNullOrEmpty(result) Then Return Nothing
        Return CType(result, Char())
    End Function


    ''' <summary>
    ''' Payment-method control data: entries whose lines carry more than one distinct payment
    ''' method, with NULL counted as ''.
    ''' </summary>
    Protected Overrides Function GetPaymentMethodControlData() As DataTable
        Dim sqlstat_PaymentMethodControl As String
        ' For start years below the cutoff, the query has WHERE 1=2, so only an empty table with
        ' the expected columns is returned.
        If Document_Info.PeriodCoveredStart.ToDate.Year < 2015 Then
            sqlstat_PaymentMethodControl = "SELECT DISTINCT postingDate,voucherType,documentReference,lineNumberCounter,paymentMethod "
            sqlstat_PaymentMethodControl &= "FROM "
            sqlstat_PaymentMethodControl &= "(SELECT MHS004_IslemTarihi AS postingDate,MHS004_FisTipi AS voucherType,MHS004_FisNo AS documentReference,"
            sqlstat_PaymentMethodControl &= "MHS004_MaddeNo AS lineNumberCounter,MHS004_OdemeTipi AS paymentMethod,"
            sqlstat_PaymentMethodControl &= "SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE -MHS004_Tutar END) AS TutarToplam "
            sqlstat_PaymentMethodControl &= "FROM MHS004 WHERE 1=2 GROUP BY MHS004_IslemTarihi,MHS004_FisTipi,MHS004_FisNo,MHS004_MaddeNo,MHS004_OdemeTipi) N "
            'Burada toplamları sıfır olanları almayalım...
            sqlstat_PaymentMethodControl &= "WHERE N.TutarToplam <> 0"
        Else
            'YNS 2015 itibariyle
            sqlstat_PaymentMethodControl = "SELECT * FROM (" _
                                          & "SELECT postingDate,voucherType,documentReference,lineNumberCounter,COUNT(paymentMethod) AS PMC" &
                                          " FROM" &
                                                  " (SELECT DISTINCT MHS004_IslemTarihi AS postingDate,MHS004_FisTipi AS voucherType,MHS004_FisNo AS documentReference,MHS004_MaddeNo AS lineNumberCounter,ISNULL(MHS004_OdemeTipi,'') AS paymentMethod" &
                                                   " FROM MHS004" &
                                                   " WHERE MHS004_IslemTarihi BETWEEN " & Document_Info.PeriodCoveredStart.ToJulian.ToString &
                                                   " AND " & Document_Info.PeriodCoveredEnd.ToJulian.ToString &
                                                           ") AS X GROUP BY postingDate,voucherType,documentReference,lineNumberCounter) AS Y WHERE PMC>1"
        End If

        Return Dal.ExecuteDataTable(sqlstat_PaymentMethodControl)
    End Function

    ''' <summary>
    ''' Voucher-balance control data: each group of entry plus document number and date whose debits
    ''' minus credits is not zero. Because the document fields are part of the grouping, a balanced
    ''' entry can still appear; debits of 100 on document A and credits of 100 on document B give
    ''' +100 and -100.
    ''' </summary>
    Protected Overrides Function GetVoucherBalanceControlData() As DataTable
        Dim sqlstat_VoucherBalance As String
        If Document_Info.PeriodCoveredStart.ToDate.Year < 2015 Then
            sqlstat_VoucherBalance = "SELECT DISTINCT N.MHS004_MaddeNo AS LineNumberCounter, N.MHS004_IslemTarihi AS postingDate, N.MHS004_FisTipi AS voucherType, N.MHS004_FisNo AS documentReference " &
              "FROM " &
                     "(SELECT MHS004_IslemTarihi,MHS004_FisTipi,MHS004_FisNo,MHS004_MaddeNo,MHS004_EvrakNo,MHS004_EvrakTarihi," &
                     "SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE -MHS004_Tutar END) AS Amount " &
                     "FROM MHS004 " &
                     "WHERE 1=2 " &
                     "GROUP BY MHS004_IslemTarihi,MHS004_FisTipi,MHS004_FisNo,MHS004_MaddeNo,MHS004_EvrakNo,MHS004_EvrakTarihi" &
                     ") N " &
              "WHERE N.Amount<>0"
        Else
            ' NULL document numbers and dates are grouped as '' and 0, so they form one group
            ' instead of separate NULL groups.
            sqlstat_VoucherBalance = "SELECT DISTINCT N.MHS004_MaddeNo AS LineNumberCounter, N.MHS004_IslemTarihi AS postingDate, N.MHS004_FisTipi AS voucherType, N.MHS004_FisNo AS documentReference " &
                        "FROM " &
                               "(SELECT MHS004_IslemTarihi,MHS004_FisTipi,MHS004_FisNo,MHS004_MaddeNo,ISNULL(MHS004_EvrakNo,'') AS MHS004_EvrakNo,ISNULL(MHS004_EvrakTarihi,0) AS MHS004_EvrakTarihi," &
                               "SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE -MHS004_Tutar END) AS Amount " &
                               "FROM MHS004 " &
                               "WHERE MHS004_IslemTarihi BETWEEN " & Document_Info.PeriodCoveredStart.ToJulian &
                               " AND " & Document_Info.PeriodCoveredEnd.ToJulian &
                               " GROUP BY MHS004_IslemTarihi,MHS004_FisTipi,MHS004_FisNo,MHS004_MaddeNo,ISNULL(MHS004_EvrakNo,''),ISNULL(MHS004_EvrakTarihi,0)" &
                               ") N " &
                        "WHERE N.Amount<>0"
        End If
        Return Dal.ExecuteDataTable(sqlstat_VoucherBalance)
    End Function

    ''' <summary>
    ''' Entries that have more than one distinct combination of document type, number, date and type
    ''' description. From the cutoff year on, only non-zero lines are considered, and CLNC is that
    ''' count.
    ''' </summary>
    Protected Overrides Function GetMultipleDocumentTypeControlData() As DataTable
        Dim sqlstat_MultipleDocumentType As String
        If Document_Info.PeriodCoveredStart.ToDate.Year < 2015 Then
            sqlstat_MultipleDocumentType = "SELECT * FROM (SELECT COUNT(LineNumberCounter) AS CLNC,PostingDate,LineNumberCounter,voucherType,documentReference FROM(SELECT DISTINCT MHS004_IslemTarihi AS PostingDate,MHS004_FisTipi AS voucherType,MHS004_FisNo AS documentReference,MHS004_MaddeNo AS LineNumberCounter,MHS004_YevmiyeEvrakTip AS DocumentType FROM MHS004 WHERE 1=2) X GROUP BY PostingDate,LineNumberCounter,voucherType,documentReference) Y WHERE Y.CLNC>1"
        Else
            sqlstat_MultipleDocumentType = "SELECT * FROM (" _
              & "SELECT COUNT(LineNumberCounter) AS CLNC,PostingDate,LineNumberCounter,voucherType,documentReference FROM(" _
                    & "SELECT DISTINCT MHS004_IslemTarihi AS PostingDate,MHS004_FisTipi AS voucherType,MHS004_FisNo AS documentReference,MHS004_MaddeNo AS LineNumberCounter,MHS004_YevmiyeEvrakTip AS DocumentType,ISNULL(MHS004_EvrakNo,'') AS MHS004_EvrakNo,ISNULL(MHS004_EvrakTarihi,0) AS MHS004_EvrakTarihi,ISNULL(MHS004_EvrakTipAciklama,'') AS MHS004_EvrakTipAciklama FROM MHS004 WHERE MHS004_IslemTarihi BETWEEN " & Document_Info.PeriodCoveredStart.ToJulian.ToString &
                    " AND " & Document_Info.PeriodCoveredEnd.ToJulian.ToString & " AND MHS004_Tutar<>0 ) X GROUP BY PostingDate,LineNumberCounter,voucherType,documentReference" &
                                            ") Y WHERE Y.CLNC>1"
        End If
        Return Dal.ExecuteDataTable(sqlstat_MultipleDocumentType)
    End Function


    ''' <summary>
    ''' For journals created via MHS, counts the lines in the period through the period-aware DAL;
    ''' otherwise the base count is used.
    ''' </summary>
    Public Overrides Function JournalEntryCount() As Integer
        Dim strSql As String
        Dim PrdCoveredStart As Long
        Dim PrdCoveredEnd As Long
        Dim dd As Link.Common.Data.DAL

        If Document_Info.CreatedVia = DefterCreatedVia.MHS Then

            PrdCoveredStart = Document_Info.PeriodCoveredStart.ToJulian
            PrdCoveredEnd = Document_Info.PeriodCoveredEnd.ToJulian
            If Me.FindRelatedPeriod Then
                dd = Generics.ExtensionObject.GetPeriodDal(PrdCoveredStart, Me.Dal)
            Else
                dd = Me.Dal
            End If

            strSql = "SELECT COUNT(*) FROM MHS004 " &
                "WHERE MHS004_IslemTarihi>=" & PrdCoveredStart & " AND " &
                "MHS004_IslemTarihi <= " & PrdCoveredEnd

            ' COUNT(*) comes back as Long and is narrowed to the Integer return type.
            Return CLng(dd.ExecuteScalar(strSql))
        Else
            Return MyBase.JournalEntryCount()
        End If
    End Function
    ''' <summary>
    ''' Lists the company databases recorded in the master database for product MHS that have a
    ''' non-empty name. SIRKETKOD is the last five characters of the database name.
    ''' </summary>
    Public Overrides Function GetMuhasebeDataBaseListForArchiveChange() As DataTable
        Dim sqlCmdStr As String
        Dim dt As DataTable
        Dim archiveDal As DAL
        sqlCmdStr = "SELECT C.CompanyName AS SIRKETADI,C.SQLDBName AS VTADI,P.SQLServerName AS SERVERNAME,RIGHT(C.SQLDBName,5) AS SIRKETKOD FROM LINKSQLCompanies AS C,LINKSQLParams P WHERE C.SQLDBName=P.SQLDBName AND C.CompanyName <>'' AND Prod='MHS' ORDER BY C.CompanyName"
        archiveDal = Me.MasterDal
        dt = archiveDal.ExecuteDataTable(sqlCmdStr)
        Return dt
    End Function

    ''' <summary>
    ''' Opens the company database described by the row and returns a DAL only when its
    ''' entityInformation identifier equals this entity's XbrlIdentifier. An unreachable server, an
    ''' empty table, a different entity or any exception yields Nothing.
    ''' </summary>
    Public Overrides Function Check_MuhasebeDataBaseForArchiveChange(ByVal dr As DataRow) As DAL
        Try
            Dim sqlBld As New SqlClient.SqlConnectionStringBuilder
            Dim colorDAL As DAL
            sqlBld.DataSource = dr.Item("SERVERNAME").ToString
            sqlBld.InitialCatalog = dr.Item("VTADI").ToString
            sqlBld.UserID = sqlBld.InitialCatalog
            sqlBld.Password = "PASSWORD_PREFIX_PLACEHOLDER" & sqlBld.InitialCatalog.Substring(3)
            ' A short three-second connect timeout is used while probing. The returned DAL is
            ' rebuilt with the master connection's timeout.
            sqlBld.ConnectTimeout = 3

            colorDAL = New DAL(sqlBld.ConnectionString, False)
            If Not colorDAL.TestConnection Then Return Nothing
            Dim dbEntityId = colorDAL.ExecuteScalar("SELECT TOP 1 entityIdentifier FROM entityInformation")
            If dbEntityId Is Nothing Then Return Nothing

            If dbEntityId.ToString <> Entity_Information.XbrlIdentifier Then Return Nothing

            sqlBld.ConnectTimeout = Me.MasterDal.Connection.ConnectionTimeout
            colorDAL = New DAL(sqlBld.ConnectionString, False)
            Return colorDAL
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns True on both paths. When security is requested, the base check runs first, and an
    ''' exception from it propagates.
    ''' </summary>
    Public Overrides Function JournalAllowedInBelgeArama(ByVal UseJournalTableSecurity As Boolean, ByVal JournalDate As Long, ByVal DocumentReference As Decimal) As Boolean
        If Not UseJournalTableSecurity Then Return True

        MyBase.JournalAllowedInBelgeArama(UseJournalTableSecurity, JournalDate, DocumentReference)
        Dim lockY As Object
        Dim qry As String = String.Empty
        Dim dd As Link.Common.Data.DAL = Nothing
        lockY = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Reads the e-Defter file structure and runs the base check with a local query buffer, then
    ''' returns True. An exception from either step propagates.
    ''' </summary>
    Public Overrides Function JournalFileWithinPeriod(ByVal PrdCoveredStart As Date, ByVal PrdCoveredEnd As Date, ByVal FullFilePath As String, ByRef GeneratedQuery As String) As Boolean
        Dim bdPrdCoveredStartDef As Defter.glDate
        Dim bdPrdCoveredEndDef As Defter.glDate
        bdPrdCoveredStartDef = New Defter.glDate(PrdCoveredStart)
        bdPrdCoveredEndDef = New Defter.glDate(PrdCoveredEnd)

        Dim structureY As Defter.eDefterFileStructure = Defter.GetEDefterFileStructure(FullFilePath)

        Dim lockY As Object

        Dim docTYpe As String = "journal"
        If structureY.EntriesType = "K" Then docTYpe = "ledger"
        Dim intFromBy As String = String.Empty
        MyBase.JournalFileWithinPeriod(PrdCoveredStart, PrdCoveredEnd, FullFilePath, intFromBy)
        Dim dd As Link.Common.Data.DAL = Nothing
        Dim dh As DALHelper = Nothing
        lockY = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Sums debit (BorcAlacak 0) and credit (1) amounts over the day range through the period-aware
    ''' DAL. It returns them both through the ByRef totals and as the one-row table.
    ''' </summary>
    Protected Overrides Function GetTotalsOfPeriod(ByVal PrdCoveredStart As Long, ByVal PrdCoveredEnd As Long, ByRef JournalTotalDebit As Decimal, ByRef JournalTotalCredit As Decimal) As DataTable

        Dim counterpartyAccountHelper As DataTable = Nothing
        Dim lock1 As Object
        Dim lock2 As Object
        Dim strCmd As String
        Dim dd As Link.Common.Data.DAL

        If Me.FindRelatedPeriod Then
            dd = Generics.ExtensionObject.GetPeriodDal(PrdCoveredStart, Me.Dal)
        Else
            dd = Me.Dal
        End If

        ' SUM over a range with no lines yields NULL, so a period without lines fails at the
        ' checks below.
        strCmd = "SELECT SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE 0 END) AS TotalDebit, SUM(CASE WHEN MHS004_BorcAlacak=1 THEN MHS004_Tutar ELSE 0 END) AS TotalCredit FROM MHS004 WHERE MHS004_IslemTarihi BETWEEN '" & PrdCoveredStart.ToString() & "' AND '" & PrdCoveredEnd.ToString() & "'"
        counterpartyAccountHelper = dd.ExecuteDataTable(strCmd)

        If IsNothing(counterpartyAccountHelper) Then
            LogDocument(Document_Info.DocumentId.ToString,
                        DefterType.YevmiyeDefteri,
                        DefterSteps.SiraNoVerIslemiBasladi,
                        MessageType.Err, 0,
                        "Yevmiye tablosundaki Toplam Borç/Alacak tutar sonuçları boş olamaz.")

            Throw New Exception("Yevmiye tablosundaki Toplam Borç/Alacak tutar sonuçları boş olamaz.")

        End If
        If counterpartyAccountHelper.Rows.Count = 0 Then

            LogDocument(Document_Info.DocumentId.ToString,
                        DefterType.YevmiyeDefteri,
                        DefterSteps.SiraNoVerIslemiBasladi,
                        MessageType.Err, 0,
                        "Yevmiye tablosundaki Toplam Borç/Alacak tutarları boş olamaz.")

            Throw New Exception("Yevmiye tablosundaki Toplam Borç/Alacak tutarları boş olamaz.")

        End If

        lock1 = counterpartyAccountHelper.Rows(0)("TotalDebit")
        lock2 = counterpartyAccountHelper.Rows(0)("TotalCredit")
        ' Debit is checked before credit, so an empty period reports the debit message.
        If IsNothing(lock1) OrElse IsDBNull(lock1) Then

            LogDocument(Document_Info.DocumentId.ToString,
                        DefterType.YevmiyeDefteri,
                        DefterSteps.SiraNoVerIslemiBasladi,
                        MessageType.Err, 0,
                        "Yevmiye tablosundaki Toplam Borç alanı hatalı hesaplanmaktadır. Yevmiye tablosunda tutarları olan yevmiye kayıtları olduğundan emin olunuz!")

            Throw New Exception("Yevmiye tablosundaki Toplam Borç alanı hatalı hesaplanmaktadır. Yevmiye tablosunda tutarları olan yevmiye kayıtları olduğundan emin olunuz!")

        End If
        If IsNothing(lock2) OrElse IsDBNull(lock2) Then

            LogDocument(Document_Info.DocumentId.ToString,
                           DefterType.YevmiyeDefteri,
                           DefterSteps.SiraNoVerIslemiBasladi,
                           MessageType.Err, 0,
                           "Yevmiye tablosundaki Toplam Alacak alanı hatalı hesaplanmaktadır. Yevmiye tablosunda tutarları olan yevmiye kayıtları olduğundan emin olunuz!")

            Throw New Exception("Yevmiye tablosundaki Toplam Alacak alanı hatalı hesaplanmaktadır. Yevmiye tablosunda tutarları olan yevmiye kayıtları olduğundan emin olunuz!")

        End If
        JournalTotalDebit = counterpartyAccountHelper.Rows(0)("TotalDebit")
        JournalTotalCredit = counterpartyAccountHelper.Rows(0)("TotalCredit")
        Return counterpartyAccountHelper
    End Function
End Class
