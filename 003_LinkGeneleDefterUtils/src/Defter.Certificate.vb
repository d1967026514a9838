Imports Link.Genel.Signature

' The smart card's certificate validity, as the book screens check it before making books.
Partial Public MustInherit Class Defter

    ' The company's (VKN's) certificate on the card: "" when valid for more than three months, else
    ' the warning; an expired (or not yet valid) one also clears isValid.
    Public Function CertificateValidityPeriod(ByRef isValid As Boolean) As String
        Dim card = SmartCardManager.getInstance(Entity_Information.XbrlIdentifier)
        If card Is Nothing Then Return "'" & Entity_Information.XbrlIdentifier & "' vergi kimlik numaralı mali mührünüzden sertifika geçerlilik tarihi bilgisi alınamadı. Lütfen defter oluşturmadan önce mali mührünüzü ve sertifikanızın geçerlilik süresini kontrol ediniz."
        Dim now = DateTime.Now
        Dim info = KeyOrSmartCardSignManager.CertificateValidityInfo.FromCertificate(card.Manager.Certificate, now)
        Dim dates = vbNewLine & "(Sertifika geçerlilik tarihi: " & info.EffectiveDate.ToShortDateString & " - " & info.ExpirationDate.ToShortDateString & ")"
        Dim days = info.ExpirationDate.Subtract(now).Days.ToString
        If info.isValidityExpiredByDate Then
            isValid = False
            Return "Mali mührünüzün sertifika geçerlilik süresi dolmuştur! Lütfen defter oluşturmadan önce KamuSM'den yeni sertifika talebinde bulununuz." & dates
        ElseIf info.isValidityExpiresIn30DaysByDate Then
            Return "Mali mührünüzün sertifika geçerlilik süresinin sona ermesine 30 günden az (" & days & " gün) kalmıştır. Bir sonraki ay e-Defter ve Berat dosyalarınızı bu sertifika ile imzalayamayacaksınız! Gecikme nedeniyle cezai duruma düşmemek için acil olarak KamuSM'den yeni sertifika talebinde bulununuz!" & dates
        ElseIf info.isValidityExpiresIn90DaysByDate Then
            Return "Mali mührünüzün sertifika geçerlilik süresinin sona ermesine 3 aydan az (" & days & " gün) kalmıştır. Lütfen KamuSM'den yeni sertifika talebinde bulununuz." & dates
        End If
        Return ""
    End Function

End Class
