' The GİB e-Defter service client for one taxpayer (VKN), signing with the smart card PIN (issue 13).
Public Class WebService

    Public Delegate Sub ProcessFinishedDelegate(ByVal sender As DataRow, ByVal completed As Boolean)

    Private ReadOnly _vkn As String
    Private ReadOnly _pin As String
    Private ReadOnly _finished As ProcessFinishedDelegate

    Public Sub New(ByVal vkn As String, ByVal smartCardPin As String, ByVal finished As ProcessFinishedDelegate)
        _vkn = vkn
        _pin = smartCardPin
        _finished = finished
    End Sub

    Public Function getBatchStatus_WithinGivenPeriod(ByVal entriesTypes As String(), ByVal years As String(), ByVal months As String(), ByVal beratStart As Integer, ByVal beratEnd As Integer, ByVal uniqueIdLengths As String()) As DataTable
        Throw New NotImplementedException()
    End Function

End Class
