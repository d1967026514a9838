' The journal's checks of the cloud copy: its licence and whether its definition is complete.
Partial Public MustInherit Class Journal

    ' The storage service is a licensed part: the licence client decides (and refuses here).
    Public Function CheckCloudLicense() As Boolean
        If LicenceManager Is Nothing Then Throw New DefterException(DefterException.ErrorType.LisansHatasi, "Lisans bilgisi alınamadı!")
        Return LicenceManager.CheckProduct()
    End Function

    ' With the cloud chosen its account must be complete and answer; without it there is nothing to check.
    Public Function CloudUsage_CrossCheck() As Boolean
        If Not Cloud.UseCloud Then Return True
        Dim message = ""
        If Not Cloud.TestCloud(message) Then Throw New DefterException(DefterException.ErrorType.ArsivlemeHatasi, "e-Defter Saklama hesabına erişilemedi: " & message)
        Return True
    End Function

End Class
